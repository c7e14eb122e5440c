' Gathers revenue and expense totals for a report over a month range, for one management unit or
' for all of them, and then either prints them or hands them back to the caller. GerarRelatorio
' copies its arguments into class-level glf fields and resets the running totals. It then reads
' the per-report layout settings and opens a chain of read-only recordsets (revenue,
' credit-operation revenue, its corrections, expense, an optional extra expense set and a
' refinancing set), which are kept in class fields rather than returned. The print routines take
' no arguments, so every field and recordset must be set before they run, and the recordsets are
' closed only after printing returns. When glfGeracaoRelatorio is False, the caller's containers
' are cleared first and written back through the ByRef parameters at the end.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO01

#Region "Metodo Gerar Relatorio"

    ''' <summary>
    ''' Runs the whole pipeline in a fixed order: optional monthly-closing check, state reset, query
    ''' log, layout settings, recordset queries, printing, then cleanup. Any failed recordset query
    ''' or failed log entry ends the call before printing. pardtMesInicial and pardtMesFinal are
    ''' month numbers within the year of glbDtMovimento. A parCdUG of 9999 removes the unit filter
    ''' from every query below.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal parCdUG As Short, _
                              ByVal pardtMesInicial As Short, _
                              ByVal pardtMesFinal As Short, _
                              ByVal parMeCaption As String, _
                              ByVal parChkMilharesValue As Short, _
                              ByVal parDespesaQuartoNivelZero As Boolean, _
                              ByVal parCdRelatorio As Short, _
                              ByVal parGeracaoRelatorio As Boolean, _
                              ByVal parInstituicao As Short, _
            Optional ByRef parReceitasOrcamentarias As clsContainer = Nothing, _
            Optional ByRef parDespesasOrcamentarias As clsContainer = Nothing, _
            Optional ByVal parReceitasIntra As clsContainer = Nothing, _
            Optional ByVal parDespesasIntra As clsContainer = Nothing, _
            Optional ByVal parValidaEncerramentoMensal As Boolean = True)

        Dim rsIniciativa As DAORecordset
        Dim xDsPeriodo As String = ""
        Dim xCnpjUG1 As New VB6FixedString(11)
        ' The rule service supplies the SQL subqueries that choose which revenue natures are
        ' excluded or included. It must be initialized before any of its Obter* methods is spliced
        ' into a query.
        Dim objNaturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV

        ' Initializes the rule service for the movement year, starting at 1 January of that year,
        ' and points it at the PPA database through glbPrefixoPPA.
        objNaturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)), _
                                             glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        ' The print routines are called without arguments and read these fields instead. Each call
        ' therefore overwrites the state left by a previous run on the same instance.
        glfCdUG = parCdUG
        glfDtMesInicial = pardtMesInicial
        glfDtMesFinal = pardtMesFinal
        glfChkMilharesValue = parChkMilharesValue
        glfDespesaQuartoNivelZero = parDespesaQuartoNivelZero
        glfCdRelatorio = parCdRelatorio
        glfGeracaoRelatorio = parGeracaoRelatorio
        glfInstituicao = parInstituicao

        ' This is a shared global rather than a field, so the 40-lines-per-page value stays in
        ' place after this report finishes.
        glbnrLinhasPorPagina = 40

        ' If the closing check refuses the final month, the method returns here and changes
        ' nothing, including the caller's containers.
        If parValidaEncerramentoMensal Then
            If (Not fugEncerramentoMensalPodeEmitirRelatorio(glfCdUG, glfDtMesFinal, False, "", False, False)) Then
                Exit Sub
            End If
        End If

        ' Only the revenue container is tested for Nothing before both containers are cleared, so
        ' a caller that passes one must pass both. In generation mode the containers are left
        ' untouched.
        If (Not glfGeracaoRelatorio) And (Not parReceitasOrcamentarias Is Nothing) Then
            parReceitasOrcamentarias.DeleteAll()
            parDespesasOrcamentarias.DeleteAll()
        End If

        ' Stores the containers in fields so the print step can fill them. In data mode they are
        ' copied back to the ByRef parameters at the end.
        glfReceitasOrcamentarias = parReceitasOrcamentarias
        glfDespesasOrcamentarias = parDespesasOrcamentarias
        glfReceitasIntra = parReceitasIntra
        glfDespesasIntra = parDespesasIntra

        ' The accumulators live on the instance, so without this reset a second call on the same
        ' object would start from the previous run's totals.
        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0
        glfVlOrcadoIni = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0

        glfTotalOrcadoIni = 0
        glfTotalCredAdic = 0
        glfTotalOrcadoAno = 0
        glfTotalEmpenhadoBim = 0
        glfTotalEmpenhadoAno = 0
        glfTotalLiquidadoBim = 0
        glfTotalLiquidadoAno = 0

        glfLinhaAtualXLS = 0
        glfLinhaProxXLS = 0

        glfNrSaltoLinhas = 0
        glfDsComentario1 = ""
        glfDsComentario2 = ""
        glfDsComentario3 = ""

        ' The footer flag defaults to "S" and keeps that value when no ConfiguracaoRelatorio row
        ' exists for the report.
        glfIdImprimeRodape = "S"

        ' The period text is used only to build glbServico for the query log below.
        xDsPeriodo = funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "de")

        ' A thousands-mode value of 1 selects spreadsheet mask 1 and any other value selects mask
        ' 3. This is the spreadsheet counterpart of glfValor and glfMascara set further down.
        If glfChkMilharesValue = 1 Then
            glfMascaraXLS = 1
        Else
            glfMascaraXLS = 3
        End If

        glfUFPrefeitura = glbUFPrefeitura

        If xCnpjUG1.Value = "11222333000" Then
            glfUFPrefeitura = "ES"
        End If

        ' glbFuncao and glbServico are globals that describe this run to the log call that
        ' follows.
        glbFuncao = parMeCaption
        glbServico = "Relatório: " & xDsPeriodo

        ' Everything else depends on the log entry succeeding. If it fails, no query runs, nothing
        ' prints and the ByRef containers are not written back.
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

            ' Reads the layout settings for this report: line skip count, three comment lines and
            ' the footer flag.
            glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
            glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & CStr(glfCdRelatorio)

            If Not supCreateRecordset(glbSQL, 0, glbDataBase, _
                                  glbDataBaseODBC, TipoRecordset.rsoSomenteLeitura, glbPlataforma, _
                                  rsIniciativa) Then

                Exit Sub

            End If

            ' With no matching row, the defaults set above stay in place (no skip, empty comments,
            ' footer on).
            If Not rsIniciativa.EOF Then

                glfNrSaltoLinhas = rsIniciativa("nrLinhasSalto").Value

                glfDsComentario1 = rsIniciativa("dsComentario1").Value
                glfDsComentario2 = rsIniciativa("dsComentario2").Value
                glfDsComentario3 = rsIniciativa("dsComentario3").Value

                ' Only an idRodape of 1 turns the footer on; any other value turns it off.
                glfIdImprimeRodape = If(rsIniciativa("idRodape").Value = 1, "S", "N")

            End If

            ' This recordset is used only for the settings, so it is closed before the data
            ' queries reuse glbSQL.
            rsIniciativa.Close()

            ' Sets the scale and number format together. The normal mode uses factor 1 and two
            ' decimals, so 1234.5 formats as 1,234.50. Thousands mode sets the factor to 1000 and
            ' drops the decimals.
            glfValor = 1
            glfMascara = "####,###,###,##0.00"

            If glfChkMilharesValue = 1 Then
                glfValor = 1000
                glfMascara = "####,###,###,##0"
            End If

            glfDeficitSuperavit = 0
            glfTotalLiquidadoAno2015 = 0

            '--Montagem Base Receita Orçada do Exercício a UG Selecionada
            glbSQL = "SELECT    dbo.Funretornanivel (Natureza.cdNaturezaReceita, 1) Nivel1,"
            ' Natures at levels 1 to 3 are joined to their descendants through the hierarchy
            ' table, so each parent row totals the balances of everything below it. The result
            ' goes to snpReceita.
            glbSQL = glbSQL & " dbo.Funretornanivel (Natureza.cdNaturezaReceita, 2) Nivel2,"
            glbSQL = glbSQL & " dbo.Funretornanivel (Natureza.cdNaturezaReceita, 3) Nivel3,"
            glbSQL = glbSQL & " Natureza.dsNaturezaReceita                          dsCatEconomica,"
            glbSQL = glbSQL & " SUM(vlReceitaPrevistaInicialmenosDeducoes)          vlPrevisaoInicial,"
            glbSQL = glbSQL & " SUM(vlReceitaPrevistaLiquida)                       vlPrevistaAno,"
            ' The period column adds only the months from the initial to the final month. The year
            ' column gets no CASE because the WHERE clause already caps months at the final one.
            ' For months 3 to 4, the period column covers March and April and the year column
            ' covers January to April.
            glbSQL = glbSQL & " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlReceitaArrecadadaLiquida ELSE 0 END) vlArrecadadoBim,"
            glbSQL = glbSQL & " SUM(vlReceitaArrecadadaLiquida)                     vlArrecadadoAno"
            glbSQL = glbSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza"
            glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel Nivel ON (Nivel.idNaturezaReceitaNivel = Natureza.idNaturezaReceitaNivel)"
            glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON (Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)"
            glbSQL = glbSQL & " INNER JOIN dataview_saldo_receita Saldo "
            glbSQL = glbSQL & " ON ( Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita ) "
            ' The nrNivel test keeps levels 1 to 3 as report lines. The month test cuts off
            ' movement after the final month.
            glbSQL = glbSQL & " WHERE Nivel.nrNivel <= 3"
            glbSQL = glbSQL & "   AND MONTH(Saldo.dtMovimento) <= " & glfDtMesFinal
            ' With 9999 no unit clause is added, so the totals span every unit in the movement
            ' database.
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND Saldo.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            ' Natures returned by the rule service's Anexo01 subquery are left out of this base
            ' set.
            glbSQL = glbSQL & "   AND Natureza.IdNaturezaReceita not in (" &
                        objNaturezaReceitaRegraSRV.ObterSQLBaseAnexo01RREO & ")"
            glbSQL = glbSQL & " GROUP BY dbo.Funretornanivel (Natureza.cdNaturezaReceita, 1),"
            glbSQL = glbSQL & "          dbo.Funretornanivel (Natureza.cdNaturezaReceita, 2),"
            glbSQL = glbSQL & "          dbo.Funretornanivel (Natureza.cdNaturezaReceita, 3),"
            glbSQL = glbSQL & "          dsNaturezaReceita"
            ' Drops natures whose three totals are all zero, so empty lines do not reach the
            ' report.
            glbSQL = glbSQL & " HAVING SUM(vlReceitaPrevistaInicialmenosDeducoes) <> 0 OR"
            glbSQL = glbSQL & "        SUM(vlReceitaPrevistaLiquida) <> 0 OR"
            glbSQL = glbSQL & "        Sum (vlReceitaArrecadadaLiquida) <> 0"
            glbSQL = glbSQL & "  ORDER BY dbo.Funretornanivel (Natureza.cdNaturezaReceita, 1),"
            glbSQL = glbSQL & "           dbo.Funretornanivel (Natureza.cdNaturezaReceita, 2),"
            glbSQL = glbSQL & "           dbo.Funretornanivel (Natureza.cdNaturezaReceita, 3)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.rsoSomenteLeitura, glbPlataforma, snpReceita) Then
                Exit Sub
            End If

            '--SELEÇÃO das tarefas base. (Fonte 21.1.1)
            glbSQL = "SELECT    dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) Nivel1, "
            ' Builds snpReceita211 from level-5 natures that belong to the internal-market
            ' credit-operation set. Each row carries its five level digits so the print step can
            ' place it.
            glbSQL = glbSQL & " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
            glbSQL = glbSQL & " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) Nivel3, "
            glbSQL = glbSQL & " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) Nivel4, "
            glbSQL = glbSQL & " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) Nivel5, "
            glbSQL = glbSQL & " dsNaturezaReceita dsCatEconomica, "
            ' vlPrevisaoInicial and vlPrevistaAno use the same expression, so both columns hold
            ' the same sum.
            glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", vlReceitaPrevistaLiquida,0)) As vlPrevisaoInicial, "
            glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno, "
            glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim, "
            glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno "
            ' The level-5 test sits in the ON clause of a LEFT JOIN. When a unit filter is added,
            ' the WHERE test on SaldoReceita drops natures that have no balance rows for that
            ' unit.
            glbSQL = glbSQL & "FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (Receita LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita "
            glbSQL = glbSQL & "ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND Receita.cdReceita = SaldoReceita.cdReceita) "
            glbSQL = glbSQL & "ON Natureza.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & "   AND Natureza.NrNivelReceita = 5 "
            glbSQL = glbSQL & " WHERE Natureza.idNaturezaReceita in ( " &
                        objNaturezaReceitaRegraSRV.ObterSQLBaseReceitaOperacaoCreditoMercadoInterno & ")"
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL = glbSQL & " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5), dsNaturezaReceita "
            glbSQL = glbSQL & " ORDER BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.rsoSomenteLeitura, glbPlataforma, snpReceita211) Then
                Exit Sub
            End If

            'CORREÇÕES DE balanco
            '-------------------------------------------------------------------------

            '--SELEÇÃO das tarefas base. (Fonte 21.1.1) - CORREÇÕES BALANCO
            glbSQL = "SELECT dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) AS Nivel1, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) AS Nivel2, "
            ' Builds snpReceita211Correcao from raw Movimento rows for the natures in the
            ' correction set. This yields one signed correction per level-5 nature.
            glbSQL = glbSQL & "dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) AS Nivel3, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) AS Nivel4, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) AS Nivel5, dsNaturezaReceita as dsCatEconomica, "
            ' History codes 551 and 552 add and 553 subtracts, because only those three codes pass
            ' the filter below. Example: 100 under 551 and 30 under 553 give a correction of 70.
            glbSQL = glbSQL & "SUM(IIF(cdHistoricoSistema < 553,vlMovimento,vlMovimento *-1)) As vlCorrecao "
            glbSQL = glbSQL & "FROM dataview_natureza_receita Natureza, Receita, Movimento "
            glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdReceita = Movimento.cdReceita "
            glbSQL = glbSQL & " AND Natureza.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " AND Natureza.NrNivelReceita = 5 "
            glbSQL = glbSQL & " AND Natureza.idNaturezaReceita in ( " &
                        objNaturezaReceitaRegraSRV.ObterSQLBaseAnexo01RREOCorrecaoOrc & ")"
            glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfDtMesFinal) & " "
            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553) "
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL = glbSQL & " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5), dsNaturezaReceita "

            ' Platform 3 orders by the column aliases. Other platforms repeat the function calls
            ' in ORDER BY.
            If glbPlataforma = 3 Then
                glbSQL = glbSQL & " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"
            Else
                glbSQL = glbSQL & " ORDER BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5)"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.rsoSomenteLeitura, glbPlataforma, snpReceita211Correcao) Then
                Exit Sub
            End If
            '-------------------------------------------------------------------------

            '--MONTAGEM DO FONTE 21.1.2 - Base Despesa Orçada do Exercício a UG selecionada
            glbSQL = "SELECT dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) AS Nivel1,"
            ' snpDespesa is a UNION of two branches. The first branch reads movement balances
            ' through the expense-nature hierarchy; the second reads RelLRFBalancoOrcamentario.
            ' Both must yield the same columns in the same order.
            glbSQL = glbSQL & " dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) AS Nivel2,"
            glbSQL = glbSQL & " nd.dsNaturezaDespesa                          AS dsCatEconomica,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcadoMenosEstorno"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                     AS vlOrcadoInicial,"
            glbSQL = glbSQL & " SUM(CASE"
            ' Additional credits equal special plus extraordinary plus supplementary credit minus
            ' reductions, all up to the final month.
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlCreditoEspecial + vlCreditoExtraordinario + vlCreditoSuplementar - vlReducaoOrcamentaria )"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                     AS vlCredAdic,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "         WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " "
            ' Units whose accounting form is 3, other than the creation unit and 9999, also
            ' exclude form-3 units from vlOrcadoAno. This test references the ug alias, which
            ' exists only when the same condition adds the table at 308 and the join at 315, so
            ' all three conditions must stay identical.
            If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And Not Val(glfCdUG) = 9999 _
                And Not Val(glbCdUgCriacao) = Val(glfCdUG) Then
                glbSQL = glbSQL & " AND ug.idFormaContabilizacao <> 3"
            End If
            glbSQL = glbSQL & " THEN (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno)"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                     AS vlOrcadoAno,"
            glbSQL = glbSQL & " SUM(CASE"
            ' Committed means gross commitment minus annulments, with annulment reversals added
            ' back. The period column uses the month range and the year column uses all months up
            ' to the final month.
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & CStr(glfDtMesFinal) & " THEN ( vlEmpenhadoBruto - (vlanulado - vlestornoanulado) )"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                     AS vlEmpenhadoBim,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoBruto - (vlanulado - vlestornoanulado)"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                     AS vlEmpenhadoAno,"
            glbSQL = glbSQL & " SUM(CASE"
            ' From exercise 2015 the liquidated columns read vlLiquidadoMenosEstorno; earlier
            ' exercises read vlLiquidado.
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & CStr(glfDtMesFinal) & " THEN " & If(glbExercicio >= 2015, "vlLiquidadoMenosEstorno", "vlLiquidado")
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                     AS vlLiquidadoBim,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN " & If(glbExercicio >= 2015, "vlLiquidadoMenosEstorno", "vlLiquidado")
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                     AS vlLiquidadoAno"


            ' vlNaoProcessado is added only when the range ends in month 12. The second UNION
            ' branch adds its own copy at 374, and the column counts of both branches must match.
            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & ", SUM(CASE"
                glbSQL = glbSQL & "       WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN (vlEmpenhadoBruto - (vlAnuladoMenosEstorno + vlLiquidadoMenosEstorno))"
                glbSQL = glbSQL & "       ELSE 0"
                glbSQL = glbSQL & "     END) AS vlNaoProcessado "
            End If

            ' Paid expense takes the retention amount when it is nonzero and the paid amount
            ' otherwise. Example: retention 0 with payment 500 gives 500; retention 80 gives 80.
            glbSQL = glbSQL & " ,SUM(CASE WHEN MONTH(dtMovimento) BETWEEN 1 AND " & CStr(glfDtMesFinal) & " THEN "
            glbSQL = glbSQL & "           CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno "
            glbSQL = glbSQL & "              ELSE vlRetencaoMenosEstorno "
            glbSQL = glbSQL & "           END"
            glbSQL = glbSQL & "      ELSE 0"
            glbSQL = glbSQL & "      END) AS vlDespesasPagas "

            glbSQL = glbSQL & " FROM   Despesa,"
            glbSQL = glbSQL & "        DATAVIEW_SALDO_DESPESA saldodespesa,"
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.ppahierarquiaNaturezadespesa HN,"
            glbSQL = glbSQL & "        DATAVIEW_NATUREZA_DESPESA nd,"
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesaNivel NV"

            If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And Not glfCdUG = 9999 _
                And Not Val(glbCdUgCriacao) = Val(glfCdUG) Then
                glbSQL = glbSQL & " ,UnidadeGestora UG"
            End If

            glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

            If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And Not glfCdUG = 9999 _
                And Not Val(glbCdUgCriacao) = Val(glfCdUG) Then
                glbSQL = glbSQL & " AND UG.cdunidadegestora = saldodespesa.cdunidadegestora"
            End If

            glbSQL = glbSQL & "   AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & "   AND hn.idNaturezaDespesa = despesa.idNaturezaDespesa"
            glbSQL = glbSQL & "   AND nd.idNaturezaDespesa = hn.idNaturezaDespesapai"
            ' Keeps expense categories 3 and 4 and drops level-3 category 91. From exercise 2017
            ' subfunction 997 is also dropped.
            glbSQL = glbSQL & "   AND DESPESA.cdCategoriaNivel1 IN (3, 4)"
            glbSQL = glbSQL & "   AND DESPESA.cdCategoriaNivel3 <> 91 "
            If glbExercicio >= 2017 Then
                glbSQL = glbSQL & "   AND saldodespesa.cdSubFuncao NOT IN (997) "
            End If
            glbSQL = glbSQL & "   AND ND.idNaturezaDespesaNivel = NV.idNaturezaDespesaNivel"
            ' Joins each expense to its parent nature and keeps parents at levels 1 and 2, so each
            ' row totals one group of categories.
            glbSQL = glbSQL & "   AND NV.nrNivel <= 2 "
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL = glbSQL & " GROUP  BY dbo.Funretornanivel (nd.cdNaturezaDespesa, 1),"
            glbSQL = glbSQL & "           dbo.Funretornanivel (nd.cdNaturezaDespesa, 2),"
            glbSQL = glbSQL & "           nd.dsNaturezaDespesa"
            ' The HAVING clause tests raw columns (vlOrcado, vlAnulado, vlLiquidado) rather than
            ' the net expressions selected above. It drops a line only when all of these sums are
            ' zero.
            glbSQL = glbSQL & " HAVING SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcado "
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlOrcado + vlCreditoEspecialMenosEstorno)"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & CStr(glfDtMesFinal) & " THEN ( vlEmpenhadoBruto - vlAnulado)"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoBruto - vlAnulado"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & CStr(glfDtMesFinal) & " THEN vlLiquidado"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidado"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"

            ' UNION, not UNION ALL, merges the branches, so a row repeated with identical values
            ' in both collapses into one.
            glbSQL = glbSQL & " UNION "

            '--MONTAGEM DO FONTE 21.1.2 - Despesa Orçada do Exercício a UG selecionada
            glbSQL = glbSQL & " SELECT dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) Nivel1, "
            glbSQL = glbSQL & "        dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) Nivel2, dsNaturezaDespesa dsCatEconomica, "
            ' The second branch reads a monthly table keyed by dtAno and dtMes. The initial budget
            ' is vlInicial for month 1 of the movement year.
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
            ' vlOrcadoAno is the updated amount for the final month alone, a snapshot rather than
            ' a running sum. Additional credit is that snapshot minus the year's vlInicial: 1200
            ' updated against 1000 initial gives 200.
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlLiquidadoAno "

            If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
            End If

            glbSQL = glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

            ' The entity join is needed only when a single unit is chosen and glfInstituicao is
            ' not 2. The unit filter at 400 uses the same condition because it references
            ' QueryEntidadeLRF.
            If Not Val(glfCdUG) = 9999 And Not glfInstituicao = 2 Then
                glbSQL = glbSQL & "FROM DATAVIEW_NATUREZA_DESPESA Natureza LEFT JOIN (RelLRFBalancoOrcamentario LEFT JOIN QueryEntidadeLRF "
                glbSQL = glbSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0) "
            Else
                glbSQL = glbSQL & "FROM DATAVIEW_NATUREZA_DESPESA Natureza LEFT JOIN RelLRFBalancoOrcamentario "
            End If
            ' Matches the nature's level-1 and level-2 digits to the first and second characters
            ' of cdCategoriaEconomica.
            glbSQL = glbSQL & "  ON dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
            glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"
            ' Keeps natures whose levels 3 to 7 are zero, whose level 2 is nonzero and whose level
            ' 1 is 3 or 4. These are the same group-level lines the first branch produces.
            glbSQL = glbSQL & " WHERE ((dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) = 0 AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5) = 0 "
            glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6) = 0 AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7) = 0 "
            glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) > 0 "
            glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) = 0 AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) BETWEEN 3 AND 4) "
            ' From 2007 category code characters 3 to 4 equal to 91 are excluded, matching the
            ' cdCategoriaNivel3 <> 91 test in the first branch.
            If Year(VariaveisGlobais.glbDtMovimento) >= 2007 Then
                glbSQL = glbSQL & " AND val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) <> 91"
            End If
            glbSQL = glbSQL & " ) AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 "
            If Year(VariaveisGlobais.glbDtMovimento) > 2003 Then
                glbSQL = glbSQL & " AND (val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,6)) <> 469076 AND val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,6)) <> 469077) "
            End If
            If Not Val(glfCdUG) = 9999 And Not glfInstituicao = 2 Then
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            ' Only entities numbered below 100 are counted.
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            glbSQL = glbSQL & " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1), "
            glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2), dsNaturezaDespesa "
            glbSQL = glbSQL & " HAVING SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlPago,0),0)) <> 0 "

            ' In a UNION this ORDER BY sorts the combined result, so lines from both branches come
            ' out interleaved by level.
            glbSQL = glbSQL & " ORDER BY Nivel1, Nivel2"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.rsoSomenteLeitura, glbPlataforma, snpDespesa) Then
                Exit Sub
            End If

            ' The extra set snpDespesaReduz is built only for glfInstituicao 1 and is closed under
            ' the same test at 476. It covers expense with cdCategoriaNivel3 = 10, grouped by the
            ' first two category levels.
            If glfInstituicao = 1 Then
                'FONTE 21.3.4
                glbSQL = "SELECT cdCategoriaNivel1 AS Nivel1, cdCategoriaNivel2 AS Nivel2, "
                glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",vlOrcado,0)) AS vlOrcadoInicial, "
                glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "
                glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
                glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
                glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
                glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",(CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno ELSE vlRetencaoMenosEstorno END),0)) AS vlDespesasPagas, "
                ' Both branches build the same liquidated columns; in December the second branch
                ' also adds vlNaoProcessado (committed minus liquidated).
                If Val(glfDtMesFinal) < 12 Then
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno "
                Else
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno),0)) AS vlNaoProcessado "
                End If
                glbSQL = glbSQL & "FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
                glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                glbSQL = glbSQL & " AND cdCategoriaNivel3 = 10"
                If Not Val(glfCdUG) = 9999 Then
                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
                End If
                glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2"
                glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, TipoRecordset.rsoSomenteLeitura, _
                                      glbPlataforma, snpDespesaReduz) Then
                    Exit Sub
                End If

            End If

            'FONTE 21.3.5
            If Year(VariaveisGlobais.glbDtMovimento) > 2003 Then
                MontaSQLRefinanciamento()
            End If

            'Imprime relatório
            '=================
            If Year(VariaveisGlobais.glbDtMovimento) >= 2015 Or glfGeracaoRelatorio = False Then
                ImprimeRelatorioXLS2015()
            Else
                ImprimeRelatorioXLS()
            End If

            ' The recordsets are closed only after printing returns, because the print routines
            ' read them.
            snpReceita.Close()
            snpReceita211.Close()
            snpDespesa.Close()
            snpDespesa46.Close()

            snpDespesa46Correcao.Close()
            snpReceita211Correcao.Close()

            If glfInstituicao = 1 Then
                snpDespesaReduz.Close()
            End If

            If Year(VariaveisGlobais.glbDtMovimento) > 2003 Then
                snpReceitaRefinan.Close()
            End If

            ' In data mode the fields are written back through the ByRef parameters, so the caller
            ' receives the containers as the print step left them.
            If glfGeracaoRelatorio = False Then
                parReceitasOrcamentarias = glfReceitasOrcamentarias
                parDespesasOrcamentarias = glfDespesasOrcamentarias
            End If

        End If

    End Sub

#End Region

End Class
