' Prints the per-application subtotal blocks of the budget expense summary report and opens its
' configuration dialog. Each subtotal method prints the block for the group in AplicacaoAnterior
' and locFonteRecurso, using the shared locLinha buffer and the page-break state in
' glbLinhasRestantes and glbSaltouPagina. It then inserts the totals into the user's
' ResumoCodigoAplicacao table. Only after that insert succeeds are the locvlAplic accumulators
' zeroed, so the next group starts from zero.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Report globals are cleared first, then loaded with this report's code and two titles (widths
    ''' 50 and 80), before the configuration dialog is created.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Dim form As clrConfiguracaoRelatorio

        VBLibrary.VB6Methods.DoEvents6()
        supLimpaVariaveisRelatorio()

        'guarda informações do relatorio escolhido
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        form = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' Option 5 gives daily period selection. Any other option gives single-month selection.
        ' The same option also chooses the one-line layout in ListaTotalFonteCategoriaAplicacao.
        If optOpcao(5).Value Then
            form.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        Else
            form.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        End If

        supAbreFormModal(form, "", True)

    End Sub

    ''' <summary>
    ''' Prints the application heading: a 23-wide label at column 1, the edited code at column 24,
    ''' and the description after it, cut so the code plus description fit in 106 characters.
    ''' Example: a 7-character edited code gets width 8 at column 24, and the description is cut to
    ''' 99 characters starting at column 33.
    ''' </summary>
    Private Sub ImprimeAplicacao()
        If glbidUtilizaAplicacao = enuidAplicacao.CodigoAplicacao Then
            supMontaLinha(locLinha, "Código de Aplicação =  ", 23, "E", 1)
        Else
            supMontaLinha(locLinha, "Desd. Fonte Recursos = ", 23, "E", 1)
        End If
        supMontaLinha(locLinha, funEditaCodigoAplicacao(CStr(AplicacaoAnterior)), Len(funEditaCodigoAplicacao(CStr(AplicacaoAnterior))) + 1, "D", 24)
        ' The edited code is computed again for each length and position, so all of them agree
        ' with the width used on the previous line.
        supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(AplicacaoAnterior, False), 1, 106 - Len(funEditaCodigoAplicacao(CStr(AplicacaoAnterior)))), 106 - Len(funEditaCodigoAplicacao(CStr(AplicacaoAnterior))), "E", 25 + (Len(funEditaCodigoAplicacao(CStr(AplicacaoAnterior))) + 1))
        supImprimeLinha(locLinha, "<N>")
        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Prints the subtotal block for the current application group, then stores it. It expects the
    ''' accumulators to hold only that group's sums.
    ''' </summary>
    Private Sub ListaTotalFonteCategoriaAplicacao()

        ' A cancelled report prints nothing, inserts nothing and leaves the accumulators
        ' untouched.
        If glbRelatorioCancelado Then
            Exit Sub
        End If

        ' With fewer than 4 lines left, it forces a form feed and a new header, unless a page
        ' break was just taken, so the block is not split across pages.
        If glbLinhasRestantes < 4 Then
            If Not glbSaltouPagina Then
                supImprimeLinha(Chr(12), "")
                ImprimeCabecalho()
            End If
        End If

        ' After a break the header is printed. Otherwise a blank separator is printed, and that
        ' line may itself cause a break, so the flag is checked again.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        Else
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalho()
        End If

        If glbidUtilizaAplicacao = enuidAplicacao.CodigoAplicacao Then
            supMontaLinha(locLinha, "Total Código de Aplicação", 32, "E", 1)
        Else
            supMontaLinha(locLinha, "Total Desd. Fonte Recursos", 32, "E", 1)
        End If
        ' With option 2 the label gets its own line. Otherwise it shares the first line of values.
        If optOpcao(2).Value Then
            supImprimeLinha(locLinha, "")
        End If

        ' Daily layout: a single line of month values. Each field is 19 wide and right-aligned at
        ' a column 20 apart (54, 74, 94, 114), leaving one space between fields.
        If optOpcao(5).Value Then
            supMontaLinha(locLinha, Format(locvlAplicEmpenhadoMes, "####,###,###,###,##0.00"), 19, "D", 54)
            supMontaLinha(locLinha, Format(locvlAplicAnulado, "####,###,###,###,##0.00"), 19, "D", 74)
            supMontaLinha(locLinha, Format(locvlAplicLiquidadoMes, "####,###,###,###,##0.00"), 19, "D", 94)
            supMontaLinha(locLinha, Format(locvlAplicPagoMes, "####,###,###,###,##0.00"), 19, "D", 114)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalho()
        Else
            ' Monthly layout has three lines: budget position (columns 14 to 114), month movement,
            ' then year movement with the amount still to be done. Each line re-checks for a page
            ' break.
            supMontaLinha(locLinha, Format(locvlAplicOrcado, "####,###,###,##0.00"), 19, "D", 14)
            supMontaLinha(locLinha, Format(locvlAplicSuplementado, "####,###,###,###,##0.00"), 19, "D", 34)
            supMontaLinha(locLinha, Format(locvlAplicReducao, "####,###,###,###,##0.00"), 19, "D", 54)
            supMontaLinha(locLinha, Format(locvlAplicReservado, "####,###,###,###,##0.00"), 19, "D", 74)
            supMontaLinha(locLinha, Format(locvlAplicCredito, "####,###,###,###,##0.00"), 19, "D", 94)
            supMontaLinha(locLinha, Format(locvlAplicDisponivel, "####,###,###,###,##0.00"), 19, "D", 114)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalho()

            supMontaLinha(locLinha, Format(locvlAplicEmpenhadoMes, "####,###,###,##0.00"), 19, "D", 34)
            supMontaLinha(locLinha, Format(locvlAplicLiquidadoMes, "####,###,###,###,##0.00"), 19, "D", 54)
            supMontaLinha(locLinha, Format(locvlAplicAnulado, "####,###,###,###,##0.00"), 19, "D", 74)
            supMontaLinha(locLinha, Format(locvlAplicPagoMes, "####,###,###,###,##0.00"), 19, "D", 94)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalho()

            supMontaLinha(locLinha, Format(locvlAplicEmpenhadoAno, "####,###,###,##0.00"), 19, "D", 34)
            supMontaLinha(locLinha, Format(locvlAplicLiquidadoAno, "####,###,###,###,##0.00"), 19, "D", 54)
            supMontaLinha(locLinha, Format(locvlAplicAnuladoAno, "####,###,###,###,##0.00"), 19, "D", 74)
            supMontaLinha(locLinha, Format(locvlAplicPagoAno, "####,###,###,###,##0.00"), 19, "D", 94)
            supMontaLinha(locLinha, Format(locvlAplicAEfetuar, "####,###,###,###,##0.00"), 19, "D", 114)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalho()
        End If

        'realiza atualização geral
        glbSQL = "INSERT INTO ResumoCodigoAplicacao" & CStr(glbCdUsuario) & " ("
        ' The table name carries the user code, so each user writes to a separate table. Every
        ' value goes through supConverteNumeroFormatoAmericano before being joined into the SQL
        ' text. vlReversao and vlAPagar are stored here although this block does not print them.
        glbSQL = glbSQL & "cdFonteRecurso,"
        glbSQL = glbSQL & " cdAplicacao,"
        glbSQL = glbSQL & " vlOrcado, vlSuplementado, vlReducao, vlReservado, vlCredito, vlDisponivel,"
        glbSQL = glbSQL & " vlEmpenhadoMes, vlLiquidadoMes, vlAnulado, vlAnuladoAno, vlReversao, vlAPagar,"
        glbSQL = glbSQL & " vlEmpenhadoAno, vlLiquidadoAno, vlPagoAno, vlPagoMes, vlAEfetuar)"
        glbSQL = glbSQL & " VALUES ("
        glbSQL = glbSQL & CStr(locFonteRecurso)
        glbSQL = glbSQL & ", " & CStr(AplicacaoAnterior)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicOrcado)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicSuplementado)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicReducao)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicReservado)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicCredito)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicDisponivel)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicEmpenhadoMes)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicLiquidadoMes)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicAnulado)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicAnuladoAno)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicReversao)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicAPagar)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicEmpenhadoAno)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicLiquidadoAno)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicPagoAno)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicPagoMes)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicAEfetuar)
        glbSQL = glbSQL & ")"

        ' If the insert fails, the code rolls back, restores the mouse pointer and exits before
        ' zeroing, so the accumulators keep this group's sums.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
            sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'zera
        locvlAplicOrcado = 0
        ' Resets the accumulators for the next group. locvlAplicAnuladoAno is not among them.
        locvlAplicSuplementado = 0
        locvlAplicReducao = 0
        locvlAplicReservado = 0
        locvlAplicCredito = 0
        locvlAplicDisponivel = 0
        locvlAplicEmpenhadoMes = 0
        locvlAplicLiquidadoMes = 0
        locvlAplicAnulado = 0
        locvlAplicReversao = 0
        locvlAplicAPagar = 0

        locvlAplicEmpenhadoAno = 0
        locvlAplicLiquidadoAno = 0
        locvlAplicPagoAno = 0
        locvlAplicPagoMes = 0
        locvlAplicAEfetuar = 0

    End Sub

    ''' <summary>
    ''' Shorter subtotal for the committed/paid variant. It prints one line of four values and
    ''' stores them in the generic vlValor1 to vlValor4 columns.
    ''' </summary>
    Private Sub ListaTotalFonteEmpenhadoPagoAplicacao()

        If glbRelatorioCancelado Then
            Exit Sub
        End If

        ' Only the single total line must fit here, so the threshold is 2 lines, and no blank
        ' separator is printed before it.
        If glbLinhasRestantes < 2 Then
            If Not glbSaltouPagina Then
                supImprimeLinha(Chr(12), "")
                ImprimeCabecalho()
            End If
        End If

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        If glbidUtilizaAplicacao = enuidAplicacao.CodigoAplicacao Then
            supMontaLinha(locLinha, "Total Código de Aplicação", 32, "E", 1)
        Else
            supMontaLinha(locLinha, "Total Desd. Fonte Recursos", 32, "E", 1)
        End If

        ' Month committed, year committed, credit and available go at columns 54, 74, 94 and 114,
        ' each in a 19-wide field.
        supMontaLinha(locLinha, Format(locvlAplicEmpenhadoMes, "####,###,###,##0.00"), 19, "D", 54)
        supMontaLinha(locLinha, Format(locvlAplicEmpenhadoAno, "####,###,###,##0.00"), 19, "D", 74)
        supMontaLinha(locLinha, Format(locvlAplicCredito, "####,###,###,##0.00"), 19, "D", 94)
        supMontaLinha(locLinha, Format(locvlAplicDisponivel, "####,###,###,##0.00"), 19, "D", 114)
        supImprimeLinha(locLinha, "")

        'realiza atualização geral
        glbSQL = "INSERT INTO ResumoCodigoAplicacao" & CStr(glbCdUsuario) & " ("
        glbSQL = glbSQL & "cdFonteRecurso,"
        glbSQL = glbSQL & " cdAplicacao,"
        glbSQL = glbSQL & " vlValor1, vlValor2, vlValor3, vlValor4)"
        glbSQL = glbSQL & " VALUES ("
        ' Column order: vlValor1 is month committed, vlValor2 is year committed, vlValor3 is
        ' credit and vlValor4 is available, matching the printed order.
        glbSQL = glbSQL & CStr(locFonteRecurso)
        glbSQL = glbSQL & ", " & CStr(AplicacaoAnterior)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicEmpenhadoMes)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicEmpenhadoAno)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicCredito)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAplicDisponivel)
        glbSQL = glbSQL & ")"

        ' On failure the code rolls back and exits without zeroing, as in the category subtotal.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
            sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'zera
        locvlAplicEmpenhadoMes = 0
        ' Only the four values used by this variant are reset.
        locvlAplicEmpenhadoAno = 0
        locvlAplicCredito = 0
        locvlAplicDisponivel = 0

    End Sub

End Class
