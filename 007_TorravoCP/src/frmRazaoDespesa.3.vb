' Prints a text report of expense movements over the date range chosen on the form, either for the
' single expense code typed by the user or, when that code is 999999, for every expense in turn.
' Each expense needs three recordsets: period totals, totals accumulated up to the final date, and
' the movement rows. They are built in the shared glbSQL string and kept in form-level recordsets
' and loc* fields that the print helpers (MontaLinhasImpressao, CabecalhoMovimento,
' ListaMovimento) read. The recordsets must therefore be open and positioned before those helpers
' run. Each exit after the report is opened closes the recordsets that belong to the mode taken:
' three in single-expense mode, or the expense list when printing all.
Imports VBasic
Imports SULibrary.SUTraducao
Imports VBLibrary.VB6Support
Imports SULibrary.modSULIB
Imports SULibrary.modSUProcss
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEstado
Imports SULibrary.modSUPRINT
Imports VBasic.MsgBoxConstants
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports Microsoft.VisualBasic.CallType
Imports GARMETIX.Financeira.Utils
Imports SULibrary.GlobalErro

Partial Public Class frmRazaoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs the queries, opens the report, prints one or all expenses, then the closing information
    ''' and footer. All queries use Jet-style #date# literals, so the SQL assumes a database that
    ''' accepts that syntax.
    ''' </summary>
    Private Sub ImprimeDespesas()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass 'ampulheta

        'Verifica se opção é  'Imprime uma despesa'
        Dim locDoc As Integer = Val(mskcdUG.Text)

        ' 999999 selects all expenses. Any other value is treated as one expense code, including 0
        ' from an empty field, which then simply returns no rows.
        If Val(mskCdDespesa.Text) <> 999999 Then

            ' locTipoDespesa 0 reads the main expense views. Any other value reads the
            ' secondary-expense views, where the code column is aliased cdDespesaSecundaria.
            If locTipoDespesa = 0 Then
                glbSQL = "SELECT despesa.CdDespesa,"
            Else
                glbSQL = "SELECT despesa.cdDespesa as cdDespesaSecundaria,"
            End If

            glbSQL = glbSQL & " Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " Despesa.idNaturezadespesa, Despesa.cdUnidadeGestora,"
            ' Cancellations are netted inside the sum (vlanulado minus vlestornoanulado), so a
            ' fully reversed cancellation adds 0.
            glbSQL = glbSQL & " SUM(vlempenhadobruto) AS vlEmpenhado,"
            glbSQL = glbSQL & " SUM(vlpagomenosestorno) AS vlPago,"
            glbSQL = glbSQL & " SUM(vlliquidadomenosestorno) AS vlLiquidado,"
            glbSQL = glbSQL & " SUM(vlanulado-vlestornoanulado) AS vlAnulado,"
            glbSQL = glbSQL & " SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacao,"
            glbSQL = glbSQL & " Despesa.cdFonteRecurso"

            ' The two view pairs expose different extra columns: dotation type and link type for
            ' main expenses, the parent code for secondary ones. The GROUP BY below must list the
            ' same non-aggregated columns for the query to be valid.
            If locTipoDespesa = 0 Then

                glbSQL = glbSQL & " ,idTipoDotacao, idTipoVinculo"
                glbSQL = glbSQL & " FROM DATAVIEW_SALDO_despesa SALDOdespesa "
                glbSQL = glbSQL & " INNER JOIN  DATAVIEW_despesa Despesa ON "
                glbSQL = glbSQL & " SALDOdespesa.cddespesa = Despesa.cddespesa "
                glbSQL = glbSQL & " AND SALDOdespesa.cdunidadegestora = Despesa.cdunidadegestora "
                glbSQL = glbSQL & " Where "

                glbSQL = glbSQL & "  Despesa.cdDespesa = " & Val(mskCdDespesa.Text)
            Else

                glbSQL = glbSQL & " ,cdDespesaPrincipal "
                glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA SaldoDespesa "
                glbSQL = glbSQL & " INNER JOIN DATAVIEW_Despesa_DespesaSecundaria Despesa ON "
                glbSQL = glbSQL & " SaldoDespesa.cdDespesaSecundaria = Despesa.cdDespesa "
                glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora "
                ' Secondary rows whose parent code is -1 are excluded, and the code filter that
                ' follows is chained onto this condition.
                glbSQL = glbSQL & " WHERE Despesa.cdDespesaPrincipal <> -1  "

                glbSQL = glbSQL & "   AND Despesa.cdDespesa = " & Val(mskCdDespesa.Text)
            End If

            ''CB-13204 se tiver consolidado não aplica o filtro na consulta
            If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                ' inGrupoUnidadeGestora is concatenated straight after IN, so it must already be a
                ' parenthesised list. A consolidated group skips the filter and sees every unit.
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' Dates are written month first inside # delimiters, so day 5 of month 3 becomes
            ' #03/05/…#, whatever the machine's regional format.
            glbSQL = glbSQL & " AND dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy") & "#"
            ' The grouping columns mirror the SELECT list. With locTipoDespesa 1 the extra
            ' parent-code column is inserted here to match the cdDespesaPrincipal selected above.
            glbSQL = glbSQL & " GROUP BY Despesa.CdDespesa, "

            If locTipoDespesa = 1 Then
                glbSQL = glbSQL & " cdDespesaPrincipal, "
            End If

            glbSQL = glbSQL & " despesa.cdOrgao, despesa.cdUnidade, despesa.cdDepartamento, despesa.cdFuncao, cdPrograma, cdSubprograma, "
            glbSQL = glbSQL & " cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade, "
            glbSQL = glbSQL & " Despesa.idNaturezaDespesa, Despesa.cdUnidadeGestora "

            If locTipoDespesa = 0 Then
                glbSQL = glbSQL & ", idTipoDotacao, Despesa.cdFonteRecurso, idTipoVinculo"
            Else
                glbSQL = glbSQL & ", despesa.cdFonteRecurso "
            End If

            ' supCreateRecordset reports failure by returning False, and the method then stops
            ' without printing.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpSaldoDespesaMes) Then
                Exit Sub
            End If

            ' An empty period result ends the run before the report is opened. Only this recordset
            ' exists at this point, so it is the only one closed.
            If snpSaldoDespesaMes.EOF Then
                supSMsgBox("M1950 - Não existem registros a serem impressos!", vbExclamation)
                snpSaldoDespesaMes.Close()
                Exit Sub
            End If

            ' Accumulates every budget movement from the start up to the final date, with no lower
            ' date bound. These sums feed the closing "Saldo Disponível" line.
            glbSQL = "SELECT Sum(vlOrcadoMenosEstorno) as SomaOrcado,"
            glbSQL = glbSQL & " Sum(vlCreditoSuplementarMenosEstorno) as SomaSuplementado,"
            glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) as SomaReducao,"
            glbSQL = glbSQL & " Sum(VlAnulado-vlestornoanulado) as SomaAnulado,"
            glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) as SomaReserva,"
            glbSQL = glbSQL & " Sum(vlEmpenhadoBruto) as SomaEmpenhado,"
            glbSQL = glbSQL & " Sum(vlEmLiquidacaoMenosEstornoNaoLiquidado) as SomaEmLiquidacao,"
            glbSQL = glbSQL & " Sum(vlLiquidadoMenosEstorno) as SomaLiquidado,"
            glbSQL = glbSQL & " Sum(vlPagoMenosEstorno) as SomaPago,"
            glbSQL = glbSQL & " Sum(vlCreditoEspecialMenosEstorno) as SomaCredEsp,"
            glbSQL = glbSQL & " Sum(vlCreditoExtraordinarioMenosEstorno) as SomaCredExt,"
            glbSQL = glbSQL & " Sum(vlBloqueadoMenosEstorno) As SomaBloqueado"

            If locTipoDespesa = 0 Then
                glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA"
                glbSQL = glbSQL & " WHERE cdDespesa = " & Val(mskCdDespesa.Text)
            Else
                glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA"
                glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & Val(mskCdDespesa.Text)
            End If

            ' funSQLAjustaData formats the upper bound for SQL. With no lower bound, movements
            ' before the start date are included here but not in the listing.
            glbSQL = glbSQL & " AND dtMovimento <= " & funSQLAjustaData(locdtFinal)

            ''CB-13204 se tiver consolidado não aplica o filtro na consulta
            If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpSaldoDespesaAno) Then
                Exit Sub
            End If

            ' These are the rows ListaMovimento prints one at a time. Ordering by date and then
            ' sequence keeps same-day entries in their recorded order.
            glbSQL = "SELECT DtMovimento, NrSequencia, CdHistoricoPadrao, NrComplHistorico,"
            glbSQL = glbSQL & " idBcteFinanceiro, cdReceita, CdContaContabil, CdFornecedor,"
            glbSQL = glbSQL & " CdContrapartida, DtAnoEmissao, NrEmpenho, NrSequenciaSubempenho,"
            glbSQL = glbSQL & " VlMovimento, VlReservado, cdTipoMovimento, nrFundamentoLegal,"
            glbSQL = glbSQL & " idFundamentoLegal, cdEmenta, nrNotaReservaSaldo, Movimento.cdUnidadeGestora, cdHistoricoSistema "
            glbSQL = glbSQL & " FROM Movimento"

            If locTipoDespesa = 0 Then
                glbSQL = glbSQL & " WHERE cdDespesa = " & Val(mskCdDespesa.Text)
            Else
                glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & Val(mskCdDespesa.Text)
            End If

            'CB-13204 se tiver consolidado não aplica o filtro na consulta
            If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy") & "#"

            ' Option 1 keeps movement types 401–414, 430–434 and 480–481. Option 2 narrows the
            ' first range to 411–414. Both exclude types 460–467 that carry an event group.
            If optOpcao(1).Value = True Then
                glbSQL = glbSQL & " AND (cdTipoMovimento BETWEEN 401 AND 414"
                glbSQL = glbSQL & " OR cdTipoMovimento BETWEEN 430 AND 434 OR cdTipoMovimento BETWEEN 480 AND 481)"
                glbSQL = glbSQL & " AND NOT (cdTipoMovimento Between 460 and 467 AND cdGrupoEvento > 0)"
            ElseIf optOpcao(2).Value = True Then
                glbSQL = glbSQL & " AND (cdTipoMovimento BETWEEN 411 AND 414"
                glbSQL = glbSQL & " OR cdTipoMovimento BETWEEN 430 AND 434 OR cdTipoMovimento BETWEEN 480 AND 481)"
                glbSQL = glbSQL & " AND NOT (cdTipoMovimento Between 460 and 467 AND cdGrupoEvento > 0)"
            Else
                ' Any other option keeps types 460–467 only when they have no event group and
                ' their system history is not one of the six listed codes. It also keeps every
                ' type outside 460–467, plus 814 and 815.
                glbSQL = glbSQL & " AND ( (cdTipoMovimento Between 460 and 467 AND cdGrupoEvento = 0"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 510"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 511"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 512"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 513"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 576"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 577)"
                glbSQL = glbSQL & " OR (cdTipoMovimento < 460 OR cdTipoMovimento > 467 ) OR cdTipoMovimento IN (814,815))"
                ' The record-type filter is picked from the options: option 0 gives all, option 3
                ' budgetary, and anything else extra-budgetary. For example, with options 0 and 3
                ' both off it becomes enuExtraOrcamentario, and the helper's text is appended with
                ' the "AND Movimento" prefix.
                glbSQL = glbSQL & glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(If(optOpcao(0).Value, enuFiltroTipoRegistro.enuTodos, If(optOpcao(3).Value, enuFiltroTipoRegistro.enuOrcamentario, enuFiltroTipoRegistro.enuExtraOrcamentario)), "AND Movimento")
            End If

            ' These two filters apply to every option, so zero-value rows and types 464 and 465
            ' never reach the listing.
            glbSQL = glbSQL & " AND vlMovimento <> 0"
            glbSQL = glbSQL & " AND cdTipoMovimento NOT IN (464, 465)"

            glbSQL = glbSQL & " ORDER BY dtMovimento,nrSequencia"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpMovimento) Then
                Exit Sub
            End If
        Else
            ' Listing all expenses: when the installation uses secondary expenses and the checkbox
            ' is ticked, main and secondary expenses are merged. TipoDespesa (1 or 2) and
            ' DespesaPrincipal (0, or the parent code) tell the loop below which columns to filter
            ' on.
            If (glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria) And chkListaDespSecundaria.Value = 1 Then
                glbSQL = "SELECT CdDespesa, 0 as DespesaPrincipal, cdOrgao, cdUnidade, cdDepartamento,"
                glbSQL = glbSQL & " cdFuncao, cdPrograma, cdSubprograma, cdDestino,"
                glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " Despesa.idNaturezaDespesa,idTipoDotacao, idTipoVinculo,"
                glbSQL = glbSQL & " Despesa.cdFonteRecurso, 1 as TipoDespesa, Despesa.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM Despesa"
                'CB-13204 se tiver consolidado não aplica o filtro na consulta
                If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                ' The UNION requires this SELECT to match the first one column for column and in
                ' the same order. Secondary rows take their managing unit from the parent Despesa
                ' they are joined to.
                glbSQL = glbSQL & " UNION SELECT CdDespesaSecundaria, DespesaSecundaria.cdDespesa as DespesaPrincipal,"
                glbSQL = glbSQL & " DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade,"
                glbSQL = glbSQL & " DespesaSecundaria.cdDepartamento, DespesaSecundaria.cdFuncao,"
                glbSQL = glbSQL & " DespesaSecundaria.cdPrograma, DespesaSecundaria.cdSubprograma,"
                glbSQL = glbSQL & " DespesaSecundaria.cdDestino, DespesaSecundaria.cdProjetoAtividade,"
                glbSQL = glbSQL & " DespesaSecundaria.cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " DespesaSecundaria.idNaturezaDespesa,"
                glbSQL = glbSQL & " idTipoDotacao, idTipoVinculo, DespesaSecundaria.cdFonteRecurso,"
                glbSQL = glbSQL & " 2 as TipoDespesa, Despesa.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM DespesaSecundaria, Despesa"
                glbSQL = glbSQL & " WHERE Despesa.cdDespesa = DespesaSecundaria.cdDespesa"
                'CB-13204 se tiver consolidado não aplica o filtro na consulta
                If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

            Else

                ' This list has no DespesaPrincipal column. The loop reads that column only under
                ' the same condition that produced the union, so it is never looked up here.
                glbSQL = "SELECT CdDespesa, cdOrgao, cdUnidade, cdDepartamento, cdFuncao,"
                glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
                glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " Despesa.idNaturezaDespesa,idTipoDotacao, idTipoVinculo,"
                glbSQL = glbSQL & " cdFonteRecurso, 1 as TipoDespesa, Despesa.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM Despesa"
                'CB-13204 se tiver consolidado não aplica o filtro na consulta
                If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
            End If

            ' The ORDER BY is appended after any UNION, so it sorts the combined list by code.
            glbSQL = glbSQL & " ORDER BY cdDespesa"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpUniaoDespesas) Then
                Exit Sub
            End If
        End If

        ' An empty expense list ends the run with the same message used in single-expense mode.
        If Val(mskCdDespesa.Text) = 999999 And snpUniaoDespesas.EOF Then
            supSMsgBox("M1950 - Não existem registros a serem impressos!", vbExclamation)
            snpUniaoDespesas.Close()
            Exit Sub
        End If

        Dim locConfigRel As String
        ' Builds the report configuration tags: state name, fiscal year and municipality, then the
        ' top margin in lines and left margin in spaces, each padded to two digits (3 becomes
        ' "03"). "<SR>" is added only when footer printing is set to "N".
        locConfigRel = "<@ " & glbnmEstado & "@>" & "<@ " & locExercicio & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If publishing the report signers fails, the cursor is restored and the recordsets of the
        ' current mode are closed before leaving.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locDoc, enuTipoSaidaRelatorio.enuTexto, locConfigRel) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If Val(mskCdDespesa.Text) <> 999999 Then
                snpSaldoDespesaMes.Close()
                snpSaldoDespesaAno.Close()
                snpMovimento.Close()
            Else
                snpUniaoDespesas.Close()
            End If
            Exit Sub
        End If

        ' If initialization fails, the recordsets are closed the same way.
        If Not supInicializaRelatorio(loccdRelatorio, locConfigRel, Nothing) Then
            If Val(mskCdDespesa.Text) <> 999999 Then
                snpSaldoDespesaMes.Close()
                snpSaldoDespesaAno.Close()
                snpMovimento.Close()
            Else
                snpUniaoDespesas.Close()
            End If
            Exit Sub
        End If

        ' Cancellation can already be flagged once initialization returns. The footer is still
        ' printed and the report finalized so the output is closed properly.
        If glbRelatorioCancelado Then
            ImprimeRodapeRelatorioRel()

            supFinalizaRelatorio(Nothing)
            If Val(mskCdDespesa.Text) <> 999999 Then
                snpSaldoDespesaMes.Close()
                snpSaldoDespesaAno.Close()
                snpMovimento.Close()
            Else
                snpUniaoDespesas.Close()
            End If
            Exit Sub
        End If

        ' All-expenses mode jumps past the single-expense section to the per-expense loop.
        If Val(mskCdDespesa.Text) = 999999 Then GoTo DespesasImputadas

        '---------------------------------------------------------------------------------------------
        ' Imprime despesa informada pelo usuário
        '---------------------------------------------------------------------------------------------

        Call MontaLinhasImpressao()

        ' The shared date field is reset to a fixed start value, so state left by an earlier print
        ' does not reach ListaMovimento.
        locDtMovimento = #1/1/1900#

        supImprimeLinha(locLinha, "")

        ImprimeNomeConta = 0 'Força a impressão da linha de conta

        Call CabecalhoMovimento()

        ImprimeNomeConta = -1 'volta impressão para Sim

        ' The page-break flag is cleared before listing, so only breaks caused by this listing
        ' count.
        locSaltouPagina = 0

        ' Cancellation is checked before each row. Stopping here still prints the separator and
        ' balance lines below.
        Do While Not snpMovimento.EOF

            If glbRelatorioCancelado Then Exit Do

            Call ListaMovimento()
            snpMovimento.MoveNext()

        Loop


        ' A 132-dash separator closes the listing. locLinha is then refilled with 132 spaces as a
        ' blank buffer for supMontaLinha to write into at fixed columns.
        locLinha = String6(132, "-")
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        ' If the listing moved to a new page, the movement header is printed again before the
        ' balance.
        If glbSaltouPagina Then Call CabecalhoMovimento()
        ' Option 2 prints the committed balance from the two running totals kept by the helpers.
        ' The other options print the available balance: (budgeted + supplementary + special +
        ' extraordinary) minus (reductions + reserves + blocked + committed − cancelled). For
        ' example, 1000+200+0+0 − (100+50+0+600−80) = 1200 − 670 = 530. Null sums, which occur
        ' when no row matched, count as 0.
        If optOpcao(2).Value = True Then
            supMontaLinha(locLinha, "Saldo Empenhado .: ", 19, "D", 93)
            supMontaLinha(locLinha, Format6(locSaldoAnterior + locSaldoMovimentacao, "#,###,###,###,##0.00"), 20, "D", 113)
        Else
            supMontaLinha(locLinha, "Saldo Disponível : ", 19, "D", 93)
            supMontaLinha(locLinha, _
                          Format6(If(IsNull(snpSaldoDespesaAno("SomaOrcado").Value), 0, snpSaldoDespesaAno("SomaOrcado").Value) + _
                                 If(IsNull(snpSaldoDespesaAno("SomaSuplementado").Value), 0, snpSaldoDespesaAno("SomaSuplementado").Value) + _
                                 If(IsNull(snpSaldoDespesaAno("SomaCredEsp").Value), 0, snpSaldoDespesaAno("SomaCredEsp").Value) + _
                                 If(IsNull(snpSaldoDespesaAno("SomaCredExt").Value), 0, snpSaldoDespesaAno("SomaCredExt").Value) - _
                                 (If(IsNull(snpSaldoDespesaAno("SomaReducao").Value), 0, snpSaldoDespesaAno("SomaReducao").Value) + _
                                 If(IsNull(snpSaldoDespesaAno("SomaReserva").Value), 0, snpSaldoDespesaAno("SomaReserva").Value) + _
                                 If(IsNull(snpSaldoDespesaAno("SomaBloqueado").Value), 0, snpSaldoDespesaAno("SomaBloqueado").Value) + _
                                 If(IsNull(snpSaldoDespesaAno("SomaEmpenhado").Value), 0, snpSaldoDespesaAno("SomaEmpenhado").Value) - _
                                 If(IsNull(snpSaldoDespesaAno("SomaAnulado").Value), 0, snpSaldoDespesaAno("SomaAnulado").Value)), "#,###,###,###,##0.00"), _
                                 20, "D", 113)
        End If
        ' The balance line is printed, and the buffer is blanked again before the shared end
        ' section.
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        ' Skips the all-expenses loop so both modes finish through the same closing code.
        GoTo FimDoRelatorio

        '---------------------------------------------------------------------------------------------
        ' Imprime despesas imputadas pelo usuário
        '---------------------------------------------------------------------------------------------

DespesasImputadas:

        ' For each listed expense, the three queries are rebuilt and reopened into the same
        ' recordset variables that the single-expense path uses. The print helpers therefore
        ' always read the current expense.
        While Not snpUniaoDespesas.EOF

            ' Cancellation here skips the remaining expenses but still runs the closing section.
            If glbRelatorioCancelado Then GoTo FimDoRelatorio

            ' Period totals for the current expense, with one row per managing unit.
            glbSQL = "SELECT DESPESA.cdUnidadeGestora,"
            glbSQL = glbSQL & " SUM(vlempenhadobruto) AS vlEmpenhado,"
            glbSQL = glbSQL & " SUM(vlpagomenosestorno) AS vlPago,"
            glbSQL = glbSQL & " SUM(vlliquidadomenosestorno) AS vlLiquidado,"
            glbSQL = glbSQL & " SUM(vlanulado) AS vlAnulado,"
            glbSQL = glbSQL & " SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacao"
            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA DESPESA "

            If (glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria) And chkListaDespSecundaria.Value = 1 Then
                ' A positive DespesaPrincipal marks a secondary row, which is matched on
                ' cdDespesaSecundaria. Main rows carry 0 and match on cdDespesa.
                If snpUniaoDespesas("DespesaPrincipal").Value > 0 Then
                    glbSQL = glbSQL & " WHERE DESPESA.cdDespesaSecundaria = " & snpUniaoDespesas("cdDespesa").Value
                Else
                    glbSQL = glbSQL & " WHERE DESPESA.cdDespesa = " & snpUniaoDespesas("cdDespesa").Value
                End If
            Else
                glbSQL = glbSQL & " WHERE DESPESA.cdDespesa = " & snpUniaoDespesas("cdDespesa").Value
            End If

            'CB-13204 se tiver consolidado não aplica o filtro na consulta
            If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                glbSQL = glbSQL & " AND DESPESA.cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy") & "# And #" & Format6(locdtFinal, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " GROUP BY DESPESA.cdUnidadeGestora"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpSaldoDespesaMes) Then
                Exit Sub
            End If

            ' Accumulated totals up to the final date for the current expense. They feed the
            ' available-balance line after its movements.
            glbSQL = "SELECT Sum(vlOrcadoMenosEstorno) as SomaOrcado,"
            glbSQL = glbSQL & " Sum(vlCreditoSuplementarMenosEstorno) as SomaSuplementado,"
            glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) as SomaReducao,"
            glbSQL = glbSQL & " Sum(VlAnulado-vlestornoanulado) as SomaAnulado,"
            glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) as SomaReserva,"
            glbSQL = glbSQL & " Sum(vlEmpenhadoBruto) as SomaEmpenhado,"
            glbSQL = glbSQL & " Sum(vlEmLiquidacaoMenosEstornoNaoLiquidado) as SomaEmLiquidacao,"
            glbSQL = glbSQL & " Sum(vlLiquidadoMenosEstorno) as SomaLiquidado,"
            glbSQL = glbSQL & " Sum(vlPagoMenosEstorno) as SomaPago,"
            glbSQL = glbSQL & " Sum(vlCreditoEspecialMenosEstorno) as SomaCredEsp,"
            glbSQL = glbSQL & " Sum(vlCreditoExtraordinarioMenosEstorno) as SomaCredExt,"
            glbSQL = glbSQL & " Sum(vlBloqueadoMenosEstorno) As SomaBloqueado"
            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA"
            glbSQL = glbSQL & " WHERE cdDespesa = " & snpUniaoDespesas("cdDespesa").Value
            glbSQL = glbSQL & " AND dtMovimento <= " & funSQLAjustaData(locdtFinal)
            'CB-13204 se tiver consolidado não aplica o filtro na consulta
            If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpSaldoDespesaAno) Then
                Exit Sub
            End If

            glbSQL = "SELECT DtMovimento, NrSequencia, CdHistoricoPadrao, NrComplHistorico,"
            glbSQL = glbSQL & " idBcteFinanceiro, cdReceita, CdContaContabil, CdFornecedor,"
            glbSQL = glbSQL & " CdContrapartida, DtAnoEmissao, NrEmpenho, NrSequenciaSubempenho,"
            glbSQL = glbSQL & " VlMovimento, VlReservado, cdTipoMovimento, nrFundamentoLegal,"
            glbSQL = glbSQL & " idFundamentoLegal, cdEmenta, nrNotaReservaSaldo, Movimento.cdUnidadeGestora,"
            glbSQL = glbSQL & " cdHistoricoSistema"
            glbSQL = glbSQL & " FROM Movimento"

            ' TipoDespesa 1 (main) filters movements by cdDespesa, and 2 (secondary) by
            ' cdDespesaSecundaria.
            If snpUniaoDespesas("TipoDespesa").Value = 1 Then
                glbSQL = glbSQL & " WHERE cdDespesa = " & snpUniaoDespesas("cdDespesa").Value
            Else
                glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & snpUniaoDespesas("cdDespesa").Value
            End If

            'CB-13204 se tiver consolidado não aplica o filtro na consulta
            If Not (glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado) Then
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy") & "# And #" & Format6(locdtFinal, "mm/dd/yyyy") & "#"

            ' The same option-based type filters as the single-expense query. This branch also
            ' carries an extra NOT IN list of types in its last alternative.
            If optOpcao(1).Value = True Then
                glbSQL = glbSQL & " AND (cdTipoMovimento BETWEEN 401 AND 414"
                glbSQL = glbSQL & " OR cdTipoMovimento BETWEEN 430 AND 434 OR cdTipoMovimento BETWEEN 480 AND 481)"
                glbSQL = glbSQL & " AND NOT (cdTipoMovimento Between 460 and 467 AND cdGrupoEvento > 0)"
            ElseIf optOpcao(2).Value = True Then
                glbSQL = glbSQL & " AND (cdTipoMovimento BETWEEN 411 AND 414"
                glbSQL = glbSQL & " OR cdTipoMovimento BETWEEN 430 AND 434 OR cdTipoMovimento BETWEEN 480 AND 481)"
                glbSQL = glbSQL & " AND NOT (cdTipoMovimento Between 460 and 467 AND cdGrupoEvento > 0)"
            Else
                glbSQL = glbSQL & " AND ( (cdTipoMovimento Between 460 and 467 AND cdGrupoEvento = 0"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 510"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 511"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 512"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 513"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 576"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 577)"
                glbSQL = glbSQL & " OR (cdTipoMovimento < 460 OR cdTipoMovimento > 467 ) OR cdTipoMovimento IN (814,815)"
                glbSQL = glbSQL & " AND cdtipomovimento NOT IN ( 836,824,825,826))"
                glbSQL = glbSQL & glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(If(optOpcao(0).Value, enuFiltroTipoRegistro.enuTodos, If(optOpcao(3).Value, enuFiltroTipoRegistro.enuOrcamentario, enuFiltroTipoRegistro.enuExtraOrcamentario)), "AND Movimento")
            End If

            glbSQL = glbSQL & " AND vlMovimento <> 0"
            glbSQL = glbSQL & " AND cdTipoMovimento NOT IN (464,465)"

            glbSQL = glbSQL & " ORDER BY dtMovimento,nrSequencia"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpMovimento) Then
                Exit Sub
            End If

            ' The per-expense printing sequence repeats the single-expense steps, so each expense
            ' starts with its own account header.
            Call MontaLinhasImpressao()

            locDtMovimento = #1/1/1900#

            supImprimeLinha(locLinha, "")

            ImprimeNomeConta = 0 'Força a impressão da linha de conta

            Call CabecalhoMovimento()

            ImprimeNomeConta = -1 'volta impressão para Sim

            ' The movement total is zeroed for each expense, so every committed balance covers
            ' only that expense's rows.
            locSaldoMovimentacao = 0

            locSaltouPagina = 0

            ' A cancellation stops this expense's rows. The check at the top of the outer loop
            ' then ends the run.
            Do While Not snpMovimento.EOF

                If glbRelatorioCancelado Then Exit Do

                Call ListaMovimento()
                snpMovimento.MoveNext()

            Loop

            locLinha = String6(132, "-")
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            If glbSaltouPagina Then Call CabecalhoMovimento()
            ' The balance line is printed only when locTipoDespesa is 0. Otherwise only the
            ' separator follows the movements.
            If locTipoDespesa = 0 Then
                If optOpcao(2).Value = True Then
                    supMontaLinha(locLinha, "Saldo Empenhado .: ", 19, "D", 93)
                    supMontaLinha(locLinha, Format6(locSaldoAnterior + locSaldoMovimentacao, "#,###,###,###,##0.00"), 20, "D", 113)
                Else
                    supMontaLinha(locLinha, "Saldo Disponível : ", 19, "D", 93)
                    supMontaLinha(locLinha, _
                                  Format6(If(IsNull(snpSaldoDespesaAno("SomaOrcado").Value), 0, snpSaldoDespesaAno("SomaOrcado").Value) + _
                                         If(IsNull(snpSaldoDespesaAno("SomaSuplementado").Value), 0, snpSaldoDespesaAno("SomaSuplementado").Value) + _
                                         If(IsNull(snpSaldoDespesaAno("SomaCredEsp").Value), 0, snpSaldoDespesaAno("SomaCredEsp").Value) + _
                                         If(IsNull(snpSaldoDespesaAno("SomaCredExt").Value), 0, snpSaldoDespesaAno("SomaCredExt").Value) - _
                                         (If(IsNull(snpSaldoDespesaAno("SomaReducao").Value), 0, snpSaldoDespesaAno("SomaReducao").Value) + _
                                         If(IsNull(snpSaldoDespesaAno("SomaReserva").Value), 0, snpSaldoDespesaAno("SomaReserva").Value) + _
                                         If(IsNull(snpSaldoDespesaAno("SomaBloqueado").Value), 0, snpSaldoDespesaAno("SomaBloqueado").Value) + _
                                         If(IsNull(snpSaldoDespesaAno("SomaEmpenhado").Value), 0, snpSaldoDespesaAno("SomaEmpenhado").Value) - _
                                         If(IsNull(snpSaldoDespesaAno("SomaAnulado").Value), 0, snpSaldoDespesaAno("SomaAnulado").Value)), "#,###,###,###,##0.00"), _
                                         20, "D", 113)
                End If
                supImprimeLinha(locLinha, "")
                locLinha = String6(132, " ")

            End If

            ' Advances to the next expense. A new page is started only when another expense
            ' follows and more than one line is left on the current page.
            snpUniaoDespesas.MoveNext()
            If Not snpUniaoDespesas.EOF Then
                If glbLinhasRestantes > 1 Then Call supNovaPagina()
            End If


        End While

' Reached by both modes and by cancellation inside the loop.
FimDoRelatorio:

        ' The period dates are parsed again from the masked fields. When the
        ' additional-information call returns False, ImprimeComentarioFinal prints the closing
        ' comment instead.
        If Not fugImprimeInformacaoAdicionalRelatorio(locDoc, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, CDate6(mskdtInicial.Text), CDate6(mskdtFinal.Text), 0, 0, Nothing, 0, SULibrary.enuOrientacao.enuRetrato, False, 0, 0, #1/1/1900#) Then
            ImprimeComentarioFinal()
        End If

        Call ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)
        ' The recordsets are closed according to the mode, and the cursor is returned to normal
        ' after the report is finalized.
        If Val(mskCdDespesa.Text) <> 999999 Then
            snpSaldoDespesaMes.Close()
            snpSaldoDespesaAno.Close()
            snpMovimento.Close()
        End If
        If Val(mskCdDespesa.Text) = 999999 Then snpUniaoDespesas.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'normal

    End Sub

End Class
