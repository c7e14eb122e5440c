' Builds a six-column spreadsheet report from the open snpRelatorio recordset, one row per record:
' fund source, application code and expense group in columns 1 to 3, then the record's vlFixado, a
' released amount and their difference. The released amount comes from a separate SUM query per
' record against the disbursement-schedule views. Records are walked in their existing order, and
' a change in UG, órgão, unidade, departamento or fund source triggers the ImprimeTotal* routines
' and header reprints before the new row is written. Running sums are kept in form-level fields at
' every grouping level, and those fields are shared with the total routines. After the loop come
' the remaining subtotals, an optional UG total, the grand total, an optional summary, then page
' setup and finalization.
Imports SULibrary

Partial Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Expects snpRelatorio to be open on its first record and sorted by the grouping keys, since
    ''' every break is detected only by comparing against the previous record.
    ''' </summary>
    Private Sub subImprimeModeloIII()
        ' Only the value accumulators are zeroed here; the previous-key fields locCdOrgao,
        ' locCdUnidade, locCdDepartamento and loccdFonteRecurso keep their current values, and the
        ' break checks below treat 0 as "no previous group".
        locLinhaAtualXLS = 0
        locVlOrcado = 0
        locvlLiberado = 0
        locContadorPagina = 1
        locvlTotalOrcado = 0
        locvlTotalLiberado = 0
        locvlOrcadoUG = 0
        locvlLiberadoUG = 0
        locvlFonte = 0
        locVlOrgao = 0
        locVlUnidadeExecutora = 0
        locVlAplicacaoOrcado = 0
        locVlAplicacaoLiberado = 0
        locVlAplicacaoOrcado = 0
        locVlAplicacaoLiberado = 0
        locVlFonteOrcado = 0
        locVlFonteLiberado = 0
        locVlOrgaoOrcado = 0
        locVlOrgaoLiberado = 0
        locVlUnidadeOrcado = 0
        locVlUnidadeLiberado = 0
        locVlUEOrcado = 0
        locVlUELiberado = 0


        ' Columns 1 to 3 hold descriptive text and columns 4 to 6 hold the three money values.
        supXLSAjustaColuna(1, 30)
        supXLSAjustaColuna(2, 30)
        supXLSAjustaColuna(3, 40)
        supXLSAjustaColuna(4, 14)
        supXLSAjustaColuna(5, 14)
        supXLSAjustaColuna(6, 14)

        locImprimeCabecalhoUE = False
        locImprimeCabecalhoUnidade = False

        ' In per-UG mode the typed UG is replaced by the first record's UG, so the opening header
        ' and break tracking start from the data rather than the filter.
        locUG = Val(Me.mskcdUG.Text)

        If Me.chkPorUG.Value = 1 Then
            locUG = snpRelatorio!cdUnidadeGestora.Value
        End If
        locCdUG = locUG

        If Me.chkClassifInstitucional.Value = 1 Then

            ' The full institutional header is printed once, from the first record; later changes
            ' print only the "UNIDADE" or "UE" variants below.
            ImprimeCabecalhoUE("COMPLETO", locUG, snpRelatorio!cdOrgao.Value, snpRelatorio!cdUnidade.Value, snpRelatorio!cdDepartamento.Value)

        End If


        subImprimeCabecalho()

        Do While Not snpRelatorio.EOF

            ' Converts the record's application code into the ID that LocCdAplicacao is compared
            ' against further down.
            glfCdAplicacaoAtual = fugRetornaCdAplicacaoID(snpRelatorio!cdAplicacao.Value)

            ' On a UG change, the lower levels are closed first and the UG level last. The fund
            ' source total is skipped unless more than one row was counted since the last fund
            ' source reset, e.g. locContador = 1 prints no fund source total.
            If Me.chkPorUG.Value = 1 Then
                If locCdUG <> snpRelatorio!cdUnidadeGestora.Value Then
                    If locContador > 1 Then
                        ImprimeTotalFonte()
                    End If
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()
                    ImprimeTotalOrgao()
                    ImprimeTotalUG()
                    locCdUG = snpRelatorio!cdUnidadeGestora.Value
                    locUG = snpRelatorio!cdUnidadeGestora.Value
                End If
            End If

            If Me.chkClassifInstitucional.Value = 1 Then
                ' The "<> 0" guard keeps the first record from closing an empty órgão. A real
                ' change closes fund source, UE, unidade and órgão in that order, then pushes the
                ' line counter to 500 before the page-break check instead of using the real
                ' position.
                If locCdOrgao <> snpRelatorio!cdOrgao.Value And locCdOrgao <> 0 Then
                    ImprimeTotalFonte()
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()
                    ImprimeTotalOrgao()
                    locLinhaAtualXLS = 500
                    subVerificaQuebraDePagina()
                    ' Both flags make the first row of the new group repeat fund source,
                    ' application and group, and print a UE header.
                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUE = True
                End If
                locCdOrgao = snpRelatorio!cdOrgao.Value
                ' Unit breaks are skipped when the schedule is kept per órgão only.
                If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    If locCdUnidade <> snpRelatorio!cdUnidade.Value And locCdUnidade <> 0 Then
                        ImprimeTotalFonte()
                        ImprimeTotalUnidadeExecutora()
                        ImprimeTotalUnidade()
                        locImprimeFonte_Aplicacao = True
                        locImprimeCabecalhoUnidade = True
                    End If
                End If
                locCdUnidade = snpRelatorio!cdUnidade.Value

                ' Department breaks exist only in the órgão/unidade/departamento mode and close
                ' just the fund source and UE levels.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    If locCdDepartamento <> snpRelatorio!cdDepartamento.Value And locCdDepartamento <> 0 Then
                        ImprimeTotalFonte()
                        ImprimeTotalUnidadeExecutora()
                        locImprimeFonte_Aplicacao = True
                        locImprimeCabecalhoUE = True
                    End If
                End If
                locCdDepartamento = snpRelatorio!cdDepartamento.Value


                ' The unit header wins over the UE header and clears its flag, so at most one
                ' header is printed per record.
                If locImprimeCabecalhoUnidade = True Then
                    ImprimeCabecalhoUE("UNIDADE", locUG, snpRelatorio!cdOrgao.Value, snpRelatorio!cdUnidade.Value, snpRelatorio!cdDepartamento.Value)
                    locImprimeCabecalhoUE = False
                    locImprimeCabecalhoUnidade = False
                End If

                If locImprimeCabecalhoUE = True Then
                    ImprimeCabecalhoUE("UE", locUG, snpRelatorio!cdOrgao.Value, snpRelatorio!cdUnidade.Value, snpRelatorio!cdDepartamento.Value)
                    locImprimeCabecalhoUE = False
                End If

                If Me.chkPorUG.Value = 1 Then
                    locUG = snpRelatorio!cdUnidadeGestora.Value
                End If
            End If


            ' A new fund source closes the previous one (institutional mode only), draws a border
            ' under the block, and resets the per-source counter, group and value sums. It then
            ' writes the source name and application code on the new row.
            If loccdFonteRecurso <> snpRelatorio!cdFonteRecurso.Value Then
                If Me.chkClassifInstitucional.Value = 1 Then
                    ImprimeTotalFonte()
                End If

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6, XL_BORDAEXTERNA.xlInferiorDireitaEsquerda, 0, 0, XL_BORDAINTERNA.xlNenhuma, 0, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                supXLSPulaLinha(1, locLinhaXLS)

                locLinhaAtualXLS += 1
                subVerificaQuebraDePagina()

                locContador = 0
                loccdGrupo = 0
                locVlOrcado = 0
                locvlLiberado = 0
                loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value
                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso, False, False, 0, ""), locLinhaXLS, 1, "J", 0, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlNormal, "", True, 0)

                LocCdAplicacao = glfCdAplicacaoAtual
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", 0, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlNormal, "", True, 0)
            End If

            ' An application change within the same fund source rewrites only column 2.
            If LocCdAplicacao <> glfCdAplicacaoAtual Then
                LocCdAplicacao = glfCdAplicacaoAtual
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", 0, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlNormal, "", True, 0)
            End If

            ' Column 3 here uses locIndice from the previous lookup. The search below overwrites
            ' it with the current record's group when that group is found.
            If locImprimeFonte_Aplicacao = True Then
                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso, False, False, 0, ""), locLinhaXLS, 1, "J", 0, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlNormal, "", True, 0)
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", 0, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlNormal, "", True, 0)
                supXLSImprimeCelula(snpRelatorio!cdGrupo.Value & "  " & glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, 3, "J", 0, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlNormal, "", True, 0)
                locImprimeFonte_Aplicacao = False
            End If

            ' Linear search from index 1 that assumes glbarrayGrupoDespesa is in ascending code
            ' order. It stops at the first code greater than the record's, leaving column 3 blank
            ' when there is no exact match.
            locIndice = 1
            Do While Not glbarrayGrupoDespesa(locIndice).cdGrupoDespesa > snpRelatorio!cdGrupo.Value
                If glbarrayGrupoDespesa(locIndice).cdGrupoDespesa = snpRelatorio!cdGrupo.Value Then
                    supXLSImprimeCelula(snpRelatorio!cdGrupo.Value & "  " & glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, 3, "J", 0, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlNormal, "", True, 0)
                    Exit Do
                End If
                locIndice += 1
            Loop


            supXLSImprimeCelula(snpRelatorio!vlFixado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlValor, "", False, 0)

            ' The released amount sums vlSaldo over the typed month range, for the single account
            ' glfCdContaFixacaoInicial, analytic accounts only, matching the record's fund source,
            ' application and group. For example, months "1" and "6" give BETWEEN 1 AND 6.
            locVlCalculo = 0
            glbSQL = "SELECT SUM(vlSaldo) AS vlLiberado"
            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil "
            glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil "
            glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(Me.mskdtMesInicial.Text) & " AND " & Val(Me.mskdtMesFinal.Text)
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaFixacaoInicial
            glbSQL = glbSQL & " AND ContaContabil.idTipoConta = 'A'"

            ' The UG filter uses the record's own UG in per-UG mode, the group's code when not
            ' consolidated, and no UG restriction when consolidated.
            If Me.chkPorUG.Value = 1 Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & snpRelatorio!cdUnidadeGestora.Value
            ElseIf Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & snpRelatorio!cdFonteRecurso.Value
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & snpRelatorio!cdAplicacao.Value
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & snpRelatorio!cdGrupo.Value

            ' The institutional filters follow the same levels as the breaks: órgão always,
            ' unidade in both unit modes, departamento only in the department mode.
            If Me.chkClassifInstitucional.Value = 1 Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & snpRelatorio!cdOrgao.Value
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & snpRelatorio!cdUnidade.Value
                End If

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & snpRelatorio!cdDepartamento.Value
                End If
            End If

            ' If the query cannot be opened, the method returns at once, leaving no totals and no
            ' finalization for this report.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' A SUM over no matching rows yields Null, which is shown as 0.
            If glbSnapShot.EOF = False Then
                locVlCalculo = If(IsNull(glbSnapShot!vlLiberado.Value), 0, glbSnapShot!vlLiberado.Value)
            End If
            supXLSImprimeCelula(locVlCalculo, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlValor, "", False, 0)
            ' Balance = fixed minus released, e.g. 1000 fixed and 250 released print 750.
            supXLSImprimeCelula(snpRelatorio!vlFixado.Value - locVlCalculo, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.xlValor, "", False, 0)
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.xlDireitaEsquerda, 0, 0, XL_BORDAINTERNA.xlNenhuma, 0, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            supXLSPulaLinha(1, locLinhaXLS)

            ' The line counter is an estimated height, not a row count. Each detail row adds 1.75
            ' while locContadorPagina is 2 and 1.2 otherwise, and subVerificaQuebraDePagina reads
            ' that estimate.
            If locContadorPagina = 2 Then
                locLinhaAtualXLS += 1.75
            Else
                locLinhaAtualXLS += 1.2
            End If

            ' The same fixed and released pair is added to every level's accumulators, so each
            ' ImprimeTotal* routine has its own running sums available.
            locContador += 1
            locVlOrcado += snpRelatorio!vlFixado.Value

            locvlLiberado += locVlCalculo

            locvlTotalOrcado += snpRelatorio!vlFixado.Value
            locvlTotalLiberado += locVlCalculo
            locvlOrcadoUG += snpRelatorio!vlFixado.Value
            locvlLiberadoUG += locVlCalculo

            locVlAplicacaoOrcado += snpRelatorio!vlFixado.Value
            locVlAplicacaoLiberado += locVlCalculo

            locVlFonteOrcado += snpRelatorio!vlFixado.Value
            locVlFonteLiberado += locVlCalculo

            locVlOrgaoOrcado += snpRelatorio!vlFixado.Value
            locVlOrgaoLiberado += locVlCalculo

            locVlUnidadeOrcado += snpRelatorio!vlFixado.Value
            locVlUnidadeLiberado += locVlCalculo

            locVlUEOrcado += snpRelatorio!vlFixado.Value
            locVlUELiberado += locVlCalculo

            snpRelatorio.MoveNext()
            ' The page-break check runs before the next row is written and is not run after the
            ' last record.
            If Not snpRelatorio.EOF Then
                subVerificaQuebraDePagina()
            End If


        Loop
        ' Returns the recordset to its first record once the pass is done.
        snpRelatorio.MoveFirst()

        ' Closes the last open groups, which no key change inside the loop could trigger.
        If Me.chkClassifInstitucional.Value = 1 Then
            ImprimeTotalFonte()
            ImprimeTotalUnidadeExecutora()
            ImprimeTotalUnidade()
            ImprimeTotalOrgao()
        End If

        ' The UG total is printed only in per-UG mode with a typed UG above 9000. Its border spans
        ' the blank line above it and the total row.
        If Me.chkPorUG.Value = 1 And Val(Me.mskcdUG.Text) > 9000 Then
            supXLSPulaLinha(1, locLinhaXLS)
            supXLSImprimeCelula("     Total da Unidade Gestora", locLinhaXLS, 1, "E", vbEmpty, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlNormal, "", False, 0)
            supXLSImprimeCelula(locvlOrcadoUG, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlValor, "", False, 0)
            supXLSImprimeCelula(locvlLiberadoUG, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlValor, "", False, 0)
            supXLSImprimeCelula(locvlOrcadoUG - locvlLiberadoUG, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlValor, "", False, 0)
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.xlInferiorDireitaEsquerda, 0, 0, XL_BORDAINTERNA.xlNenhuma, 0, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
            supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1
            subVerificaQuebraDePagina()
        End If

        ' The grand total is framed on all sides, covering the spacer line and the total row.
        supXLSPulaLinha(1, locLinhaXLS)
        locLinhaAtualXLS += 1
        subVerificaQuebraDePagina()
        supXLSImprimeCelula("Total Geral", locLinhaXLS, 1, "E", vbEmpty, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlNormal, "", False, 0)
        supXLSImprimeCelula(locvlTotalOrcado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlValor, "", False, 0)
        supXLSImprimeCelula(locvlTotalLiberado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlValor, "", False, 0)
        supXLSImprimeCelula(locvlTotalOrcado - locvlTotalLiberado, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.xlNormal, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.xlValor, "", False, 0)
        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.xlAoRedor, 0, 0, XL_BORDAINTERNA.xlNenhuma, 0, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

        supXLSPulaLinha(1, locLinhaXLS)

        ' The summary is added when any filter is left at its "all" setting: the fund source
        ' equals locTodasFonteRecurso, the application equals locTodosCodigosAplicacao, or the
        ' first group entry is selected.
        If Val(Me.mskcdFonteRecurso.Text) = locTodasFonteRecurso Or Val(Me.mskcdAplicacao.Text) = locTodosCodigosAplicacao Or Me.cmbGrupoDespesa.ListIndex = 0 Then
            subImprimeResumo()
        End If
        ImprimeComentarioFinal()

        ' Page layout uses the global margin and orientation settings, and must run before the
        ' report is finalized.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95)
        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

    End Sub

End Class
