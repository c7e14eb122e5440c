' Prints the subtotal block for one application code on the budget expense summary report, then
' stores the same totals as a row in a per-user summary table. The method reads form-level
' locvlAplic* accumulators, which are filled elsewhere, and shared glb* state for paging,
' cancellation, SQL text and the database connection. Totals are printed first and inserted
' second. After a successful insert the accumulators are zeroed, so the next group starts from
' zero.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmResumoDespesaOrcam
	Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs only while locContadorAplicacao is at least 2. Printing still depends on that counter,
    ''' but the INSERT and the reset run on every call that is not cancelled.
    ''' </summary>
    Private Sub ListaTotalFonteOrgaoAplicacao()

        'Verifica se o usuario cancelou o relatório
        If glbRelatorioCancelado = True Then
            ' A cancelled report skips both printing and the insert, and the accumulators keep
            ' their values.
            Exit Sub
        End If

        'Verificar se tem codigo da aplicacao
        If locContadorAplicacao >= 2 Then

            ' The block prints five lines: the label, three value rows and a blank line. With
            ' fewer than 5 lines left on the page, a form feed (character 12) and a new header are
            ' sent first, so the block stays on one page.
            If glbLinhasRestantes < 5 Then
                'Verificar se esta na ultima linha da pagina
                If Not glbSaltouPagina Then
                    'Imprimir linha
                    supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")

                    'Imprimir Cabecalho
                    Call ImprimeCabecalho()
                End If
            End If

            'Verificar se Saltou Pagina
            If glbSaltouPagina Then
                'Imprimir Cabecalho
                Call ImprimeCabecalho()
            End If

            'Se o parâmetro de sistema for 1-Classificação Orçamentária obtido, 
            'será feita a substituição de Fonte de Recursos por Código de Aplicação
            If glbidUtilizaAplicacao = enuidAplicacao.TextoAplicacao Then
                ' The label depends on the system parameter, while the INSERT below always writes
                ' both the source and the application code.
                supMontaLinha(locLinha, "Total Código de Aplicação", 32, "E", 1)
            Else
                supMontaLinha(locLinha, "Total Desd. Fonte Recursos", 32, "E", 1)
            End If

            'Imprimir linha
            supImprimeLinha(locLinha, "")

            ' The value columns start at 14, 34, 54, 74, 94 and 114 and are right-aligned ("D")
            ' with width 19. Each step is 20, so one space separates the columns. For example, the
            ' third field spans columns 54 to 72.
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicOrcado, "####,###,###,##0.00", 0, 0), 19, "D", 14)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicSuplementado, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicReducao, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicReservado, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicCredito, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicDisponivel, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)

            'Imprimir linha
            supImprimeLinha(locLinha, "")

            'Verificar se Saltou Pagina
            If glbSaltouPagina Then
                'Imprimir Cabecalho
                Call ImprimeCabecalho()
            End If

            ' The second and third rows start at column 34, so the column-14 slot under the
            ' budgeted amount stays blank on those rows.
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicAnulado, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicAPagar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)

            'Imprimir linha
            supImprimeLinha(locLinha, "")

            'Verificar se Saltou Pagina
            If glbSaltouPagina Then
                'Imprimir Cabecalho
                Call ImprimeCabecalho()
            End If

            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicLiquidadoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicAnuladoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicPagoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAplicAEfetuar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)

            'Imprimir linha
            supImprimeLinha(locLinha, "")

            'Verificar se Saltou Pagina
            If glbSaltouPagina Then
                'Imprimir Cabecalho
                Call ImprimeCabecalho()
            End If

            'Imprimir linha
            supImprimeLinha(locLinha, "")

            'Verificar se Saltou Pagina
            If glbSaltouPagina Then
                'Imprimir Cabecalho
                Call ImprimeCabecalho()
            End If
        End If

        'Montar sql
        glbSQL = "INSERT INTO ResumoCodigoAplicacao" & glbCdUsuario & " ("

        ' The column list and the VALUES list must stay in the same order, 17 entries each.
        ' vlReversao is stored but not printed, while vlPagoMes is both printed and stored.
        glbSQL = glbSQL & "cdFonteRecurso,"
        glbSQL = glbSQL & " cdAplicacao,"
        glbSQL = glbSQL & " vlOrcado, vlSuplementado, vlReducao, vlReservado, vlCredito, vlDisponivel,"
        glbSQL = glbSQL & " vlEmpenhadoMes, vlLiquidadoMes, vlAnulado, vlAnuladoAno, vlReversao, vlAPagar,"
        glbSQL = glbSQL & " vlEmpenhadoAno, vlLiquidadoAno, vlPagoAno, vlPagoMes, vlAEfetuar)"

        glbSQL = glbSQL & " VALUES ("

        ' The codes are concatenated without quotes, so they are written as numeric literals.
        ' AplicacaoAnterior identifies the group whose totals are being closed.
        glbSQL = glbSQL & locFonteRecurso

        glbSQL = glbSQL & ", " & AplicacaoAnterior

        ' Each amount is cast to Double and passed through supConverteNumeroFormatoAmericano
        ' before concatenation. Any new column needs the same treatment.
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicOrcado, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicSuplementado, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicReducao, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicReservado, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicCredito, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicDisponivel, Double))

        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicEmpenhadoMes, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicLiquidadoMes, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicAnulado, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicAnuladoAno, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicReversao, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicAPagar, Double))

        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicEmpenhadoAno, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicLiquidadoAno, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicPagoAno, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicPagoMes, Double))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CType(locvlAplicAEfetuar, Double))

        glbSQL = glbSQL & ")"

        ' The INSERT runs through supCreateRecordset on the movement database in Alteracao mode.
        ' If it fails, the transaction is rolled back, the mouse pointer is restored and the
        ' method returns before the reset, so the accumulated totals remain.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Alteracao, glbPlataforma) Then
            Call sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Zeroing happens only after a successful insert, so the next application group
        ' accumulates from zero instead of carrying over these totals.
        locvlAplicOrcado = 0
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

End Class
