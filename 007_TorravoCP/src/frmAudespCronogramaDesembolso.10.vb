' Writes the detail rows and subtotals of a disbursement-schedule report to a spreadsheet, walking
' the already-open recordset snpRelatorio one row at a time. Each row becomes one line with its
' funding source, application and expense group, followed by committed, reserved and available
' amounts. A subtotal is closed whenever the management unit, organ, unit, department, source or
' application changes. Running totals for every level live in form-level fields that the
' ImprimeTotal* routines print. After the loop it prints the closing totals, the grand total, an
' optional summary and a final comment, then sets up the page and finalises the spreadsheet.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports SUControls

Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUForm

    ''' <summary>
    ''' Reads fields of the current row before the loop starts, so snpRelatorio must already be open
    ''' and positioned on a row when this is called.
    ''' </summary>
    Private Sub subImprimeModeloIV()

        ' Zeroes the running row count that subVerificaQuebraDePagina checks; each detail line
        ' adds a fractional step to it.
        locLinhaAtualXLS = 0

        'Empenhado na Fonte
        locvlEmpenhado = 0
        'Reservado na Fonte
        locvlReservado = 0
        'Disponível na Fonte
        locvlDisponivel = 0
        'Empenhado no Total Geral
        locvlTotalEmpenhado = 0
        'Reservado no Total Geral
        locvlTotalReservado = 0
        'Disponível no Total Geral
        locvlTotalDisponivel = 0
        'Empenhado na UG
        locvlTotalEmpenhadoUG = 0
        'Reservado na UG
        locvlTotalReservadoUG = 0
        'Disponível na UG
        locvlTotalDisponivelUG = 0

        'Empenhado na aplicação
        locVlAplicacaoEmpenhado = 0
        'Reservado na aplicação
        locVlAplicacaoReservado = 0
        'Disponível na aplicação
        locvlAplicacaoDisponivel = 0

        'Empenhado na Unidade Executora
        locVlUEEmpenhado = 0
        'Reservado na Unidade Executora
        locVlUEReservado = 0
        'Disponível na Unidade Executora
        locvlUEDisponivel = 0

        'Empenhado na Unidade
        locVlUnidadeEmpenhado = 0
        'Reservado na Unidade
        locVlUnidadeReservado = 0
        'Disponível na Unidade
        locVlUnidadeDisponivel = 0

        'Empenhado no Órgão
        locVlOrgaoEmpenhado = 0
        'Reservado no Órgão
        locVlOrgaoReservado = 0
        'Disponível no Órgão
        locVlOrgaoDisponivel = 0

        ' -1 marks "no row seen yet": the organ, unit and department change checks require a value
        ' other than -1, so the first row never closes a subtotal.
        locCdOrgao = -1
        locCdUnidade = -1
        locCdDepartamento = -1
        ' Page 2 is the only page that uses a larger per-line step (1.5 instead of 1.2) further
        ' down.
        locContadorPagina = 1

        'Ajusta as colunas
        supXLSAjustaColuna(1, 30)
        ' Columns 1 to 3 hold the source, application and expense-group labels, and columns 4 to 6
        ' hold the committed, reserved and available amounts.
        supXLSAjustaColuna(2, 40)
        supXLSAjustaColuna(3, 27)
        supXLSAjustaColuna(4, 14)
        supXLSAjustaColuna(5, 14)
        supXLSAjustaColuna(6, 14)
        locImprimeCabecalhoUE = False
        locImprimeCabecalhoUnidade = False

        ' In per-management-unit mode the typed code is replaced by the first row's code; locCdUG
        ' then records which unit is being printed, so a change can be detected.
        locUG = Val(mskcdUG.Text)
        If chkPorUG.Value = vbChecked Then
            locUG = snpRelatorio!cdUnidadeGestora.Value
        End If
        locCdUG = locUG

        If chkClassifInstitucional.Value = vbChecked Then
            ' The full institutional header is taken from the first row.
            ImprimeCabecalhoUE("COMPLETO", locUG, snpRelatorio!cdOrgao.Value, snpRelatorio!cdUnidade.Value, snpRelatorio!cdDepartamento.Value)
        End If

        subImprimeCabecalho()

        Dim locDisponivel As Decimal, locrcSaldo As DAORecordset

        Do While Not snpRelatorio.EOF

            'Recupera o Cd da aplicação para imprimir os subtotais
            glfCdAplicacaoAtual = fugRetornaCdAplicacaoID(snpRelatorio!cdAplicacao.Value)

            If chkPorUG.Value = vbChecked Then
                ' When the management unit changes, the open source, executing-unit and
                ' management-unit totals are closed in that order before a new page and new
                ' headers are started.
                If locCdUG <> snpRelatorio!cdUnidadeGestora.Value Then
                    ImprimeTotalFonte()
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUG()

                    locCdUG = snpRelatorio!cdUnidadeGestora.Value
                    locUG = snpRelatorio!cdUnidadeGestora.Value

                    supXLSNovaPagina(locLinhaXLS)

                    If chkClassifInstitucional.Value = vbChecked Then
                        If Not snpRelatorio.EOF Then
                            ImprimeCabecalhoUE("COMPLETO", snpRelatorio!cdUnidadeGestora.Value, snpRelatorio!cdOrgao.Value, snpRelatorio!cdUnidade.Value, snpRelatorio!cdDepartamento.Value)
                        Else
                            ImprimeCabecalhoUE("COMPLETO", locUG, Val(locCdOrgao), locCdUnidade, locCdDepartamento)
                        End If
                        subImprimeCabecalho()
                    End If

                    ' After the new page the row count starts again at zero, and the flag forces
                    ' the source, application and group labels onto the next detail line.
                    locLinhaAtualXLS = 0
                    locImprimeFonte_Aplicacao = True
                End If
            End If

            If chkClassifInstitucional.Value = vbChecked Then

                ' When the organ changes, every institutional level is closed. Setting
                ' loccdFonteRecurso and LocCdAplicacao to the current row's values stops the
                ' source and application change blocks below from firing for this row. The labels
                ' come from locImprimeFonte_Aplicacao instead.
                If locCdOrgao <> snpRelatorio!cdOrgao.Value And Not locCdOrgao = -1 Then
                    ImprimeTotalFonte()
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()
                    ImprimeTotalOrgao()

                    locLinhaAtualXLS = 500
                    subVerificaQuebraDePagina()
                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUE = True

                    loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value
                    LocCdAplicacao = glfCdAplicacaoAtual
                End If
                ' Updated on every row so the next row compares against it.
                locCdOrgao = snpRelatorio!cdOrgao.Value

                ' A unit change is only a break when the schedule is not kept at organ level
                ' alone.
                If (glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgao) And _
                    (locCdUnidade <> snpRelatorio!cdUnidade.Value) And Not locCdUnidade = -1 Then

                    ImprimeTotalFonte()
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()

                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUnidade = True

                    loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value
                    LocCdAplicacao = glfCdAplicacaoAtual
                End If
                locCdUnidade = snpRelatorio!cdUnidade.Value

                ' A department change is only a break when the schedule is kept down to department
                ' level.
                If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And _
                    (locCdDepartamento <> snpRelatorio!cdDepartamento.Value) And Not locCdDepartamento = -1 Then

                    ImprimeTotalFonte()
                    ImprimeTotalUnidadeExecutora()

                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUE = True

                    loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value
                    LocCdAplicacao = glfCdAplicacaoAtual
                End If
                locCdDepartamento = snpRelatorio!cdDepartamento.Value

                ' The unit header wins over the executing-unit header. Clearing both flags makes
                ' sure only one header prints for the row, even when an organ change has set the
                ' executing-unit flag.
                If locImprimeCabecalhoUnidade Then
                    ImprimeCabecalhoUE("UNIDADE", locUG, snpRelatorio!cdOrgao.Value, snpRelatorio!cdUnidade.Value, snpRelatorio!cdDepartamento.Value)
                    locImprimeCabecalhoUE = False
                    locImprimeCabecalhoUnidade = False
                End If

                If locImprimeCabecalhoUE Then
                    ImprimeCabecalhoUE("UE", locUG, snpRelatorio!cdOrgao.Value, snpRelatorio!cdUnidade.Value, snpRelatorio!cdDepartamento.Value)
                    locImprimeCabecalhoUE = False
                End If


                If chkPorUG.Value = vbChecked Then
                    locUG = snpRelatorio!cdUnidadeGestora.Value
                End If
            End If

            ' When the source changes, a source total is printed only if something was
            ' accumulated. In institutional mode ImprimeTotalFonte prints it; otherwise it is
            ' written inline here, merged over columns 1 to 3.
            If loccdFonteRecurso <> snpRelatorio!cdFonteRecurso.Value Then

                If locvlEmpenhado <> 0 Or locvlReservado <> 0 Or locvlDisponivel <> 0 Then
                    If chkClassifInstitucional.Value = vbChecked Then
                        ImprimeTotalFonte()
                    Else
                        supXLSImprimeCelula("Total da Fonte de Recursos " & loccdFonteRecurso & " - " & funBuscaFonteRecurso(loccdFonteRecurso, False), locLinhaXLS, 1, "E", , supXLS_NEGRITO)
                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                        supXLSImprimeCelula(locvlEmpenhado, locLinhaXLS, 4, "D", locFonte, supXLS_NEGRITO, , , , , supXLS_FORMATARMOEDA)
                        supXLSImprimeCelula(locvlReservado, locLinhaXLS, 5, "D", locFonte, supXLS_NEGRITO, , , , , supXLS_FORMATARMOEDA)
                        supXLSImprimeCelula(locvlDisponivel, locLinhaXLS, 6, "D", locFonte, supXLS_NEGRITO, , , , , supXLS_FORMATARMOEDA)

                        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)

                        supXLSPulaLinha(1, locLinhaXLS)

                        locLinhaAtualXLS += 1

                        subVerificaQuebraDePagina()
                    End If
                End If

                ' The source accumulators restart at zero here, so the next source total covers
                ' only that source's rows.
                locContador = 0
                loccdGrupo = 0
                locvlEmpenhado = 0
                locvlReservado = 0
                locvlDisponivel = 0

                'quando chegar ao final de cada fonte...
                loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value

                ' The new source and its application labels go on the same line as the detail row
                ' that is about to be written.
                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso, False), locLinhaXLS, 1, "J", locFonte, , , , , "C", , , True)
                'Atualiza o Cd da aplicação para imprimir o nome da aplicação
                LocCdAplicacao = glfCdAplicacaoAtual
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", locFonte, , , , , "C", , , True)

            End If

            'Rotina para conferir changes de Aplicações 
            If LocCdAplicacao <> glfCdAplicacaoAtual Then
                ' Within a source, a new application gets its label in column 2, framed across
                ' columns 2 to 6.
                LocCdAplicacao = glfCdAplicacaoAtual
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 6, supXLS_ENVOLUCRO, , , 0)
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", locFonte, , , , , "C", , , True)
            End If

            If locImprimeFonte_Aplicacao Then
                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso, False), locLinhaXLS, 1, "J", , , , , , "C", , , True)
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", , , , , , "C", , , True)

                ' Column 3 is written again by the group lookup below with the current row's group
                ' name.
                supXLSImprimeCelula(snpRelatorio!cdGrupo.Value & "  " & glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, 3, "J", , , , , , "C", , , True)

                locImprimeFonte_Aplicacao = False
            End If

            ' This is a linear scan from index 1 that relies on glbarrayGrupoDespesa being in
            ' ascending code order. For example, with codes 1, 3, 4 and a row group of 3, index 1
            ' is passed over, index 2 matches and is printed. With a row group of 2, index 2 (code
            ' 3) is already greater, so the loop exits and column 3 is not written.
            locIndice = 1

            Do While True
                If glbarrayGrupoDespesa(locIndice).cdGrupoDespesa > snpRelatorio!cdGrupo.Value Then
                    Exit Do
                End If

                If glbarrayGrupoDespesa(locIndice).cdGrupoDespesa = snpRelatorio!cdGrupo.Value Then
                    supXLSImprimeCelula(snpRelatorio!cdGrupo.Value & "  " & glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, 3, "J", locFonte, , , , , "C", , , True)
                    Exit Do
                End If
                locIndice += 1
            Loop

            ' Null amounts are printed as zero.
            supXLSImprimeCelula(If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado), locLinhaXLS, 4, "D", locFonte, , , , , "C", supXLS_FORMATARMOEDA)
            supXLSImprimeCelula(If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado), locLinhaXLS, 5, "D", locFonte, , , , , "C", supXLS_FORMATARMOEDA)

            If glfCdAplicacaoAtual > 0 Then
                locDisponivel = 0

                ' The balance is summed from the initial-fixation and additional-alteration
                ' accounts only. It is narrowed to the row's source, application and group, and to
                ' the management unit: the row's own unit in per-unit mode, or the group's list
                ' when the group is not consolidated.
                glbSQL = "SELECT SUM(vlSaldo) as Saldo"
                glbSQL += " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil"
                glbSQL += " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil"
                glbSQL += " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & glfCdContaFixacaoInicial & "," & glfCdContaAlteracaoAdicional & ")"
                If chkPorUG.Value = vbChecked Then
                    'Se Estiver no modo de Impressão detalhado mostra somente as contas da Unidade Gestora em questão
                    glbSQL = glbSQL & " And DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & snpRelatorio!cdUnidadeGestora.Value
                ElseIf clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                glbSQL = glbSQL & " And DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & snpRelatorio!cdFonteRecurso.Value
                glbSQL = glbSQL & " And DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & snpRelatorio!cdAplicacao.Value
                glbSQL = glbSQL & " And cdGrupoDespesa = " & snpRelatorio!cdGrupo.Value

                If chkClassifInstitucional.Value = vbChecked Then
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & snpRelatorio!cdOrgao.Value

                    ' The unit filter is added for the organ-unit and organ-unit-department
                    ' schedule modes. The department filter is added only in the department mode
                    ' and only for a department code above zero.
                    If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade) Or _
                        (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) Then
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & snpRelatorio!cdUnidade.Value
                    End If

                    If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) _
                        And (snpRelatorio!cdDepartamento.Value > 0) Then

                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & snpRelatorio!cdDepartamento.Value
                    End If

                End If

                ' If the query cannot be opened, the report is abandoned: snpRelatorio is closed
                ' and the sub returns before any closing total, page setup or finalisation.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supSnapShot, glbPlataforma, locrcSaldo) Then
                    snpRelatorio.Close()
                    Exit Sub
                End If
                If Not locrcSaldo.EOF Then
                    If Not IsNull(locrcSaldo!saldo.Value) Then
                        locDisponivel = locrcSaldo!saldo.Value
                    End If
                End If
                locrcSaldo.Close()

                ' The summed balance only decides whether anything is shown. For example, a sum of
                ' 1000 with vlDisponivel 250 prints 250, and a sum of 0 prints 0 whatever
                ' vlDisponivel holds. A null vlDisponivel with a nonzero sum prints the sum.
                If locDisponivel <> 0 Then
                    If Not IsNull(snpRelatorio!vlDisponivel.Value) Then
                        locDisponivel = snpRelatorio!vlDisponivel.Value
                    End If
                End If
            Else
                ' When the application code is not positive, no query is run and the row's
                ' vlDisponivel is used directly.
                If Not IsNull(snpRelatorio!vlDisponivel.Value) Then
                    locDisponivel = snpRelatorio!vlDisponivel.Value
                End If
            End If

            supXLSImprimeCelula(locDisponivel, locLinhaXLS, 6, "D", locFonte, , , , , "C", supXLS_FORMATARMOEDA)

            'Imprimir as bordas da tabela
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, supXLS_CELULAS)

            supXLSPulaLinha(1, locLinhaXLS)

            'Verificar se a página pode comportar mais linhas
            If locContadorPagina <> 2 Then
                locLinhaAtualXLS += 1.2
            Else
                locLinhaAtualXLS += 1.5
            End If

            subVerificaQuebraDePagina()

            'Incrementando o total da fonte
            locvlEmpenhado += If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado.Value)
            locvlReservado += If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado.Value)
            locvlDisponivel += locDisponivel

            locvlTotalEmpenhado += If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado.Value)
            locvlTotalReservado += If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado.Value)
            locvlTotalDisponivel += locDisponivel

            locvlTotalEmpenhadoUG += If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado.Value)
            locvlTotalReservadoUG += If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado.Value)
            locvlTotalDisponivelUG += locDisponivel


            'Incrementando o total da Aplicação
            locVlAplicacaoEmpenhado += If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado.Value)
            locVlAplicacaoReservado += If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado.Value)
            locvlAplicacaoDisponivel += locDisponivel


            'Incrementando o total da UE
            locVlUEEmpenhado += If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado.Value)
            locVlUEReservado += If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado.Value)
            locvlUEDisponivel += locDisponivel

            'Incrementando o total do Unidade
            locVlUnidadeEmpenhado += If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado.Value)
            locVlUnidadeReservado += If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado.Value)
            locVlUnidadeDisponivel += locDisponivel

            'Incrementando o total do Orgao
            locVlOrgaoEmpenhado += If(IsNull(snpRelatorio!vlEmpenhado.Value), 0, snpRelatorio!vlEmpenhado.Value)
            locVlOrgaoReservado += If(IsNull(snpRelatorio!vlReservado.Value), 0, snpRelatorio!vlReservado.Value)
            locVlOrgaoDisponivel += locDisponivel

            snpRelatorio.MoveNext()
            ' After the last row the break check is skipped here, and it runs once more before the
            ' closing totals.
            If Not snpRelatorio.EOF Then
                subVerificaQuebraDePagina()
            End If
        Loop

        ' Rewinds snpRelatorio to its first row once every row has been printed.
        snpRelatorio.MoveFirst()

        If chkClassifInstitucional.Value = vbChecked Then
            ' The institutional levels still open are closed in the same order as at an organ
            ' change.
            ImprimeTotalFonte()
            ImprimeTotalUnidadeExecutora()
            ImprimeTotalUnidade()
            ImprimeTotalOrgao()
        End If

        'Sub totais por Unidade Gestora
        subVerificaQuebraDePagina()

        ' The management-unit total is printed only in per-unit mode and only when the typed unit
        ' code is above 9000; for example, 9001 prints it and 15 does not.
        If chkPorUG.Value = vbChecked And Val(mskcdUG.Text) > 9000 Then
            supXLSImprimeCelula("Total da Unidade Gestora " & funBuscaUG(locCdUG, False), locLinhaXLS, 1, "E", , supXLS_NEGRITO)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

            supXLSImprimeCelula(locvlTotalEmpenhadoUG, locLinhaXLS, 4, "D", locFonte, supXLS_NEGRITO, , , , , supXLS_FORMATARMOEDA)
            supXLSImprimeCelula(locvlTotalReservadoUG, locLinhaXLS, 5, "D", locFonte, supXLS_NEGRITO, , , , , supXLS_FORMATARMOEDA)
            supXLSImprimeCelula(locvlTotalDisponivelUG, locLinhaXLS, 6, "D", locFonte, supXLS_NEGRITO, , , , , supXLS_FORMATARMOEDA)

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)

            supXLSPulaLinha(1, locLinhaXLS)

            locLinhaAtualXLS += 1

            subVerificaQuebraDePagina()
        End If


        ' Unlike the other total rows, the grand-total amounts are written without bold.
        supXLSImprimeCelula("Total Geral", locLinhaXLS, 1, "E", , supXLS_NEGRITO)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

        supXLSImprimeCelula(locvlTotalEmpenhado, locLinhaXLS, 4, "D", locFonte, , , , , , supXLS_FORMATARMOEDA)
        supXLSImprimeCelula(locvlTotalReservado, locLinhaXLS, 5, "D", locFonte, , , , , , supXLS_FORMATARMOEDA)
        supXLSImprimeCelula(locvlTotalDisponivel, locLinhaXLS, 6, "D", locFonte, , , , , , supXLS_FORMATARMOEDA)

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)

        supXLSPulaLinha(1, locLinhaXLS)

        ' The expense-group summary is added when any filter is left at its "all" setting: the
        ' source equals locTodasFonteRecurso, the application equals locTodosCodigosAplicacao, or
        ' the group combo is on its first entry.
        If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Or Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao Or cmbGrupoDespesa.ListIndex = 0 Then
            'Imprime o resumo do cronograma por Grupo de Despesa 
            subImprimeResumo()
        End If

        'Imprime o comentário final relatório
        ImprimeComentarioFinal()

        'Ajusta o tamanho da Página
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95)
        ' Runs after every cell and the page settings have been written.
        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False)

    End Sub

End Class
