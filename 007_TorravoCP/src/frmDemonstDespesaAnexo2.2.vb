' Builds and prints an expense statement headed as Anexo 2 of Lei 4.320/64, grouped by category,
' orgão, unidade and departamento. ImprimeDespesa first builds one aggregate SQL query into
' glbSQL, runs it through supCreateRecordset and walks the rows. The query's six summed columns
' depend on locPortaria163 and on the selected option: LOA, Atualizado, Realizado, Pago, or Saldo
' when none of these is set. For LOA a second grouped query over Movimento is read in step with
' the first, and its sums are subtracted from the budgeted values. Printing goes through the
' shared sup* routines: one 132-character line per group, a subtotal and a new page at each
' category change, then a grand total, a summary page, optional closing text, the footer and
' report finalization.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Partial Public Class frmDemonstDespesaAnexo2
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs the whole report in one pass: query, tag string, detail lines, subtotals, grand total
    ''' and summary. It returns early in these cases: the main query yields no rows, the LOA
    ''' correction query fails, the signer routine returns False, or supInicializaRelatorio fails.
    ''' It relies on values declared outside this method (locExercicio, locPortaria163, locLinha,
    ''' locVlCorrecao, the two snp recordsets, the orgão and unidade trackers) and overwrites glbSQL
    ''' as it builds each query.
    ''' </summary>
    Private Sub ImprimeDespesa()
        ' Category code of the run being printed; when a row carries a different code, the
        ' subtotal line and page break for the finished category are printed.
        Dim locCatDesp1Anterior As Short
        ' Running column totals: 1 to 3 follow SomaDespPessoal, SomaOutras and
        ' SomaTransfCorrentes, and 4 to 6 follow SomaInvestimentos, SomaInversoes and
        ' SomaTransfCapital, matching print columns 61, 79 and 97.
        Dim locVlTotal1 As Decimal
        Dim locVlTotal2 As Decimal
        Dim locVlTotal3 As Decimal
        Dim locVlTotal4 As Decimal
        Dim locVlTotal5 As Decimal
        Dim locVlTotal6 As Decimal
        ' Tag string handed to the signer routine and to supInicializaRelatorio. It carries the
        ' heading texts, page and margin settings and whatever fugPublicaTB returns.
        Dim locComplemento As String
        ' Numeric unit code from mskcdUG, passed to the signer routine.
        Dim locUGInformada As Integer

        locComplemento = ""

        ' Val reads only the leading number of the masked text, so blank or non-numeric text
        ' yields 0 here instead of raising an error.
        locUGInformada = CInt(Val(mskcdUG.Text))

        ' The annex suffix is appended to the year text, which fills the third heading slot of
        ' locComplemento further down.
        locExercicio = Trim(locExercicio) & " - Anexo 2, da Lei 4.320/64"

        ' The hourglass stays on while querying and printing. The no-rows, signer-failure and
        ' report-start returns below set the default pointer back.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Every query begins with the four grouping keys. Six Sum(iif(condition, value, 0))
        ' columns follow, each adding a row's value only when its category codes match, so one
        ' grouped pass yields all six report columns per group. The sixth column carries no
        ' trailing comma because FROM is appended next.
        glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, cdCategoriaNivel1,"

        ' With locPortaria163 = 3, each column takes exactly one cdCategoriaNivel2 value: 1 to 3
        ' under category 3 and 4 to 6 under category 4. The option buttons choose only which
        ' amount is summed. They are tested in the order 2, 0, 1, 3, and any other state falls
        ' through to the Saldo formula.
        If locPortaria163 = 3 Then
            ' Realizado sums VlEmpenhado - VlAnulado per row. For example, 500 committed with 50
            ' annulled adds 450 to its column.
            If optOpcaoRelatorio(2).Value Then
                '*** Realizado ***'

                'Despesa de Pessoal
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2  = 1,VlEmpenhado - VlAnulado,0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2 ,VlEmpenhado - VlAnulado,0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3,VlEmpenhado - VlAnulado,0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4,VlEmpenhado - VlAnulado,0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlEmpenhado - VlAnulado,0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6,VlEmpenhado - VlAnulado,0)) as SomaTransfCapital"
            ElseIf optOpcaoRelatorio(0).Value Then
                '*** Loa ***'

                'Despesa de Pessoal
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,VlOrcado,0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2,VlOrcado,0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3,VlOrcado,0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4,VlOrcado,0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlOrcado,0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,VlOrcado,0)) as SomaTransfCapital"
            ElseIf optOpcaoRelatorio(1).Value Then
                '*** Atualizado ***'

                'Despesa de Pessoal
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaTransfCapital"
            ElseIf optOpcaoRelatorio(3).Value Then
                '*** Pago ***'

                'Despesa de Pessoal
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,VlPago,0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2,VlPago,0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3,VlPago,0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4,VlPago,0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlPago,0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6,VlPago,0)) as SomaTransfCapital"
            Else
                '*** Saldo ***'

                'Despesa de Pessoal
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                ' The Saldo expression is split over two appends that together form iif(condition,
                ' Orcado + Suplementado + CreditoEspecial + CreditoExtraord - (Empenhado -
                ' Anulado) - Reducao, 0). Example: 1000 + 200 + 0 + 0 - (500 - 50) - 100 = 650.
                glbSQL = glbSQL & "0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                ' The closing half of the last column again ends without a comma, so the FROM
                ' clause can follow directly.
                glbSQL = glbSQL + "0)) as SomaTransfCapital"
            End If
        Else
            ' Any other locPortaria163 value uses a shifted mapping. SomaOutras merges
            ' cdCategoriaNivel2 codes 2 and 3 of category 3, and SomaTransfCorrentes takes code 4.
            ' SomaInvestimentos takes 5, SomaInversoes 6, and SomaTransfCapital every code above 6
            ' of category 4. The summed amount per option is the same as in the branch above.
            If optOpcaoRelatorio(2).Value Then
                '*** Realizado ***'

                'Despesa de Pessoal
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2  = 1,VlEmpenhado - VlAnulado,0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL & " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3), VlEmpenhado - VlAnulado,0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4,VlEmpenhado - VlAnulado,0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlEmpenhado - VlAnulado,0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,VlEmpenhado - VlAnulado,0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6,VlEmpenhado - VlAnulado,0)) as SomaTransfCapital"
            ElseIf optOpcaoRelatorio(0).Value Then
                '*** Loa ***'

                'Despesa de Pessoal
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,VlOrcado,0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL & " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),VlOrcado,0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4,VlOrcado,0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlOrcado,0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,VlOrcado,0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 > 6,VlOrcado,0)) as SomaTransfCapital"
            ElseIf optOpcaoRelatorio(1).Value Then
                '*** Atualizado ***'

                'Despesa de Pessoal
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL & " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 > 6,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaTransfCapital"
            ElseIf optOpcaoRelatorio(3).Value Then
                '*** Pago ***'

                'Despesa de Pessoal
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,VlPago,0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL & " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),VlPago,0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4,VlPago,0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlPago,0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,VlPago,0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6,VlPago,0)) as SomaTransfCapital"
            Else
                '*** Saldo ***'

                'Despesa de Pessoal
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                ' Same two-part Saldo expression as above, here combined with the shifted category
                ' mapping.
                glbSQL = glbSQL & "0)) as SomaDespPessoal,"

                'Outras despesas correntes
                glbSQL = glbSQL & " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaOutras,"

                'Transferencias correntes
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaTransfCorrentes,"

                'Investimentos
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaInvestimentos,"

                'Inversoes financeiras
                glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL & "0)) as SomaInversoes,"

                'Transferencias de capital
                glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6,VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,"
                glbSQL = glbSQL + "0)) as SomaTransfCapital"
            End If
        End If

        ' Joins each expense to its balance rows by cdDespesa and keeps categories 3, 4 and 7.
        ' Rows of category 7 form their own groups, and because every iif tests cdCategoriaNivel1
        ' for 3 or 4, their six sums come out 0.
        glbSQL = glbSQL + " FROM Despesa, SaldoDespesa " + " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa" + " AND Despesa.cdCategoriaNivel1 IN (3,4,7)"

        ' LOA (option 0) sums the budgeted value over the whole year and takes no month range.
        ' Every other option limits rows to the months typed in the two masked boxes.
        If Not optOpcaoRelatorio(0).Value Then
            ' Val turns the masked month text into numbers, so boxes holding 03 and 05 produce
            ' BETWEEN 3 AND 5; empty text gives 0.
            glbSQL = glbSQL + " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
        End If

        ' Matching the unidade gestora on both tables keeps each balance paired with the expense
        ' of the same unit.
        glbSQL = glbSQL + " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        ' Unless the group is consolidated, inGrupoUnidadeGestora is pasted directly after IN. It
        ' therefore has to be a parenthesized SQL value list already.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL + " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' Rows with cdCategoriaNivel3 = 91 are dropped only when all three conditions hold: the
        ' movement year is 2007 or later, the typed unit code is 9000 or more, and chkIntra is
        ' unchecked. VB's And evaluates every operand. The LOA correction query repeats this test,
        ' so both result sets filter alike.
        If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
        End If
        ' ORDER BY puts the category first, so each category arrives as one contiguous run for the
        ' control break in the loop. Orgão, unidade and departamento follow, so name headings
        ' change in order within a category.
        glbSQL = glbSQL & " GROUP BY cdOrgao, cdUnidade, cdDepartamento, cdCategoriaNivel1"
        glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdOrgao, cdUnidade, cdDepartamento"

        ' The block runs when supCreateRecordset returns True, since Not True is False and False
        ' compares equal to 0 under Option Strict Off. Otherwise nothing is printed and the method
        ' ends.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpRowset, glbPlataforma, snpDespesa)) = 0 Then
            ' An empty result ends here with a message, closing the recordset and restoring the
            ' pointer before any report output is started.
            If snpDespesa.EOF Then
                supSMsgBox("M1950 - Não existem registros a serem impressos!", 48)
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Return
            End If

            ' For LOA only, a second grouped query reads Movimento rows with cdHistoricoSistema
            ' 551, 552 or 553 into the same six aliases. The print loop subtracts these sums from
            ' the budgeted ones.
            If optOpcaoRelatorio(0).Value Then
                glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, cdCategoriaNivel1,"

                ' The column mapping mirrors the main query for the same locPortaria163 value, so
                ' each correction column lines up with the budget column of the same alias.
                If locPortaria163 = 3 Then
                    'Despesa de Pessoal
                    glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,vlMovimento,0)) as SomaDespPessoal,"

                    'Outras despesas correntes
                    glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2,vlMovimento,0)) as SomaOutras,"

                    'Transferencias correntes
                    glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3,vlMovimento,0)) as SomaTransfCorrentes,"

                    'Investimentos
                    glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4,vlMovimento,0)) as SomaInvestimentos,"

                    'Inversoes financeiras
                    glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,vlMovimento,0)) as SomaInversoes,"

                    'Transferencias de capital
                    glbSQL = glbSQL + " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,vlMovimento,0)) as SomaTransfCapital"
                Else
                    'Despesa de Pessoal
                    glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1,vlMovimento,0)) as SomaDespPessoal,"

                    'Outras despesas correntes
                    glbSQL = glbSQL & " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),vlMovimento,0)) as SomaOutras,"

                    'Transferencias correntes
                    glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4,vlMovimento,0)) as SomaTransfCorrentes,"

                    'Investimentos
                    glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5,vlMovimento,0)) as SomaInvestimentos,"

                    'Inversoes financeiras
                    glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6,vlMovimento,0)) as SomaInversoes,"

                    'Transferencias de capital
                    glbSQL = glbSQL & " Sum(iif(cdCategoriaNivel1 = 4 and cdCategoriaNivel2 > 6,vlMovimento,0)) as SomaTransfCapital"
                End If

                ' Movimento is joined by cdDespesa, and no month filter is added here, unlike the
                ' non-LOA main query.
                glbSQL = glbSQL & " FROM Despesa, Movimento"
                glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 IN (3,4,7)"
                glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"

                ' Same unit join and unit-group restriction as the main query, applied to
                ' Movimento.
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL + " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
                ' The grouping and ordering match the main query. The loop relies on this: it
                ' reads the correction row under the cursor and advances it only after a match.
                glbSQL = glbSQL & " GROUP BY cdOrgao, cdUnidade, cdDepartamento, cdCategoriaNivel1"
                glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdOrgao, cdUnidade, cdDepartamento"

                ' If the correction query cannot be created, the method returns at this point.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpRowset, glbPlataforma, snpDespesaCorrecao) Then
                    Return
                End If
            End If

            ' Period bounds for fugPublicaTB: the whole exercise year for LOA, otherwise the first
            ' day of the start month through the last day of the end month.
            Dim locDtInicial As Date
            Dim locDtFinal As Date

            If optOpcaoRelatorio(0).Value Then
                ' For LOA the range runs from 01/01 to the last day of month 12 of glbExercicio,
                ' as returned by fugRetornaUltimoDiaMes.
                locDtInicial = VB6Methods.CDate6("01/01/" & glbExercicio)
                locDtFinal = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio))
            Else
                ' The text is built as day/month/year. With glbExercicio 2024 and months 03 and
                ' 05, the range is 01/03/2024 through the last day of May 2024.
                locDtInicial = VB6Methods.CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locDtFinal = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))
            End If

            ' Heading and layout tags. The state, prefeitura and year text each fill a <@ ...@>
            ' slot. PAG holds the starting page padded to six digits (1 becomes 000001). MS and ME
            ' hold locnrMargemSuperior and locnrMargemEsquerda padded to two digits (5 becomes
            ' 05). The fixed <1/6> tag follows, and <SR> is added only when locidImprimeRodape is
            ' "N".
            locComplemento = "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@><@ " & locExercicio & "@>" & "<PAG:" & VB6Methods.Format6(Val(mskNrPaginaInicial.Text), "000000", 0, 0) & ">" & "<MS:" & VB6Methods.Format6(locnrMargemSuperior, "00", 0, 0) & ">" & "<ME:" & VB6Methods.Format6(locnrMargemEsquerda, "00", 0, 0) & ">" & "<1/6>" & (If(locidImprimeRodape = "N", "<SR>", ""))
            ' fugPublicaTB receives the tag string with the exercise year, the period bounds as
            ' text and the typed unit, and its return value replaces locComplemento. CShort needs
            ' mskcdUG to hold a number within Short range.
            locComplemento = fugPublicaTB(locComplemento, CShort(glbExercicio), 4, 6, 4, CStr(locDtInicial), CStr(locDtFinal), CShort(mskcdUG.Text))
            ' When the signer routine returns False, the report is abandoned before it starts: the
            ' main recordset is closed and the pointer reset.
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locUGInformada, enuTipoSaidaRelatorio.enuTexto, locComplemento) Then
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Return
            End If
            ' supInicializaRelatorio opens the report with the tag string; on failure the run is
            ' abandoned the same way.
            If Not supInicializaRelatorio(loccdRelatorio, locComplemento, Nothing) Then
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Return
            End If

            ' Totals start at zero and are not cleared at a category change. Each category row
            ' fills only its own three columns (see the accumulation at the end of the loop), so
            ' the other three totals are left untouched.
            locVlTotal1 = 0
            locVlTotal2 = 0
            locVlTotal3 = 0
            locVlTotal4 = 0
            locVlTotal5 = 0
            locVlTotal6 = 0

            ' The first row exists because the EOF case returned above. Seeding the tracker with
            ' its category keeps the first row from triggering a subtotal.
            locCatDesp1Anterior = CShort(snpDespesa("cdCategoriaNivel1").Value)
            ' Orgão and unidade trackers start at 0, so the first row prints its orgão heading
            ' unless its code is 0.
            locOrgaoAnterior = 0
            locUnidadeAnterior = 0

            Do While Not snpDespesa.EOF
                ' Each row starts from a fresh line of 132 spaces. supMontaLinha writes fields
                ' into it at fixed columns: names of up to 40 characters from column 1, 3 or 5,
                ' values 18 wide at 61, 79 and 97, and the row total at 115.
                locLinha = VB6Methods.String6(132, " ")

                ' A cancel flag ends the loop early. The code after the loop still runs, so the
                ' recordsets are closed and the totals gathered so far are printed.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' When glbSaltouPagina is set, the page header is printed again before further
                ' output; the same check follows most printed lines below.
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                ' Category break: print a blank line and the subtotal of the category just
                ' finished, then a form feed (Chr 12) and a fresh header. The orgão and unidade
                ' trackers are reset, so the new category repeats its headings on the new page.
                If snpDespesa("cdCategoriaNivel1").Value <> locCatDesp1Anterior Then
                    locLinha = VB6Methods.String6(132, " ")
                    supImprimeLinha(locLinha, "")

                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If

                    supMontaLinha(locLinha, "Total ..........", 16, "E", 25)
                    ' A finished category 3 shows totals 1 to 3; any other category shows totals 4
                    ' to 6. Zero columns stay blank, and column 115 always prints their sum.
                    ' Example: 1000, 0 and 250 print 1,000.00, a blank, 250.00 and 1,250.00.
                    If locCatDesp1Anterior = 3 Then
                        If CDec(locVlTotal1) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal1), "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                        End If
                        If CDec(locVlTotal2) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal2), "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                        End If
                        If CDec(locVlTotal3) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal3), "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                        End If
                        supMontaLinha(locLinha, VB6Methods.Format6(locVlTotal1 + locVlTotal2 + locVlTotal3, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                    Else
                        If CDec(locVlTotal4) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal4), "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                        End If
                        If CDec(locVlTotal5) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal5), "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                        End If
                        If CDec(locVlTotal6) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal6), "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                        End If
                        supMontaLinha(locLinha, VB6Methods.Format6(locVlTotal4 + locVlTotal5 + locVlTotal6, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                    End If
                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    locLinha = VB6Methods.String6(132, " ")
                    ' The tracker is updated before the page break so that the remaining rows of
                    ' this category pass the check without another subtotal.
                    locCatDesp1Anterior = CShort(snpDespesa("cdCategoriaNivel1").Value)
                    supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
                    ImprimeCabecalho()

                    locOrgaoAnterior = 0
                    locUnidadeAnterior = 0
                End If

                ' A new orgão prints its name at column 1 on a line of its own and resets the
                ' unidade tracker. The next unidade heading then prints even if its code equals
                ' the last one seen.
                If snpDespesa("cdOrgao").Value <> locOrgaoAnterior Then
                    supMontaLinha(locLinha, funBuscaOrgaoUnidade(CInt(snpDespesa("cdOrgao").Value), 0, 9999, False), 40, "E", 1)
                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    locOrgaoAnterior = CShort(snpDespesa("cdOrgao").Value)
                    locUnidadeAnterior = 0
                End If

                ' With departments enabled and a department code above 0, a unidade heading line
                ' prints once per unidade, and the detail row is labelled with the department at
                ' column 5. Otherwise the detail row itself carries the unidade name at column 3
                ' and no separate heading is printed.
                If glbUsaDepartamento And snpDespesa("cdDepartamento").Value > 0 Then
                    If snpDespesa("cdUnidade").Value <> locUnidadeAnterior Then
                        supMontaLinha(locLinha, funBuscaOrgaoUnidade(CInt(snpDespesa("cdOrgao").Value), CInt(snpDespesa("cdUnidade").Value), 9999, False), 40, "E", 3)
                        supImprimeLinha(locLinha, "")
                        locUnidadeAnterior = CShort(snpDespesa("cdUnidade").Value)
                    End If

                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeDepartamento(CInt(snpDespesa("cdOrgao").Value), CInt(snpDespesa("cdUnidade").Value), CInt(snpDespesa("cdDepartamento").Value), 9999, False), 40, "E", 5)
                Else
                    supMontaLinha(locLinha, funBuscaOrgaoUnidade(CInt(snpDespesa("cdOrgao").Value), CInt(snpDespesa("cdUnidade").Value), 9999, False), 40, "E", 3)
                End If

                ' LOA rows: each non-null, nonzero column prints its sum minus the matching
                ' correction column, and the running total takes the same net amount. A correction
                ' applies only when the correction cursor is not at EOF and its orgão, unidade and
                ' category equal the current row's. Example: SomaDespPessoal 1000 with a
                ' correction of 150 prints 850.00 and adds 850 to locVlTotal1.
                If optOpcaoRelatorio(0).Value Then
                    If snpDespesa("cdCategoriaNivel1").Value = 3 Then
                        If Not IsNull(snpDespesa("SomaDespPessoal").Value) Then
                            ' locVlCorrecao is cleared before each column, so a correction found
                            ' for one column never carries into the next.
                            locVlCorrecao = 0
                            If snpDespesa("SomaDespPessoal").Value <> 0 Then
                                If Not snpDespesaCorrecao.EOF Then
                                    If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                        locVlCorrecao = CDec(If(IsNull(snpDespesaCorrecao("SomaDespPessoal").Value), 0, snpDespesaCorrecao("SomaDespPessoal").Value))
                                    End If
                                End If
                                ' A null or zero SomaDespPessoal skips this whole step, leaving
                                ' the column blank and locVlTotal1 unchanged even when a
                                ' correction exists.
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaDespPessoal").Value - locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                                locVlTotal1 = locVlTotal1 + If(IsNull(snpDespesa("SomaDespPessoal").Value), 0, snpDespesa("SomaDespPessoal").Value)
                                locVlTotal1 = locVlTotal1 - CDec(locVlCorrecao)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaOutras").Value) Then
                            locVlCorrecao = 0
                            If snpDespesa("SomaOutras").Value <> 0 Then
                                If Not snpDespesaCorrecao.EOF Then
                                    If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                        locVlCorrecao = CDec(If(IsNull(snpDespesaCorrecao("SomaOutras").Value), 0, snpDespesaCorrecao("SomaOutras").Value))
                                    End If
                                End If
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaOutras").Value - locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                                locVlTotal2 = locVlTotal2 + If(IsNull(snpDespesa("SomaOutras").Value), 0, snpDespesa("SomaOutras").Value)
                                locVlTotal2 = locVlTotal2 - CDec(locVlCorrecao)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaTransfCorrentes").Value) Then
                            locVlCorrecao = 0
                            If snpDespesa("SomaTransfCorrentes").Value <> 0 Then
                                If Not snpDespesaCorrecao.EOF Then
                                    If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                        locVlCorrecao = CDec(If(IsNull(snpDespesaCorrecao("SomaTransfCorrentes").Value), 0, snpDespesaCorrecao("SomaTransfCorrentes").Value))
                                    End If
                                End If
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaTransfCorrentes").Value - locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                                locVlTotal3 = locVlTotal3 + If(IsNull(snpDespesa("SomaTransfCorrentes").Value), 0, snpDespesa("SomaTransfCorrentes").Value)
                                locVlTotal3 = locVlTotal3 - CDec(locVlCorrecao)
                            End If
                        End If
                        ' Row total for category 3: the three sums, with nulls read as 0, less the
                        ' three matching correction sums. Example: 1000 + 500 + 0 = 1500, minus
                        ' 150 + 50 + 0 = 200, prints 1,300.00. Nothing prints when the raw sum is
                        ' 0.
                        locVlCorrecao = 0
                        If If(IsNull(snpDespesa("SomaDespPessoal").Value), 0, snpDespesa("SomaDespPessoal").Value) + If(IsNull(snpDespesa("SomaOutras").Value), 0, snpDespesa("SomaOutras").Value) + If(IsNull(snpDespesa("SomaTransfCorrentes").Value), 0, snpDespesa("SomaTransfCorrentes").Value) <> 0 Then
                            locVlCorrecao = CDec(If(IsNull(snpDespesa("SomaDespPessoal").Value), 0, snpDespesa("SomaDespPessoal").Value) + If(IsNull(snpDespesa("SomaOutras").Value), 0, snpDespesa("SomaOutras").Value) + If(IsNull(snpDespesa("SomaTransfCorrentes").Value), 0, snpDespesa("SomaTransfCorrentes").Value))
                            If Not snpDespesaCorrecao.EOF Then
                                If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                    locVlCorrecao = locVlCorrecao - (If(IsNull(snpDespesaCorrecao("SomaDespPessoal").Value), 0, snpDespesaCorrecao("SomaDespPessoal").Value) + If(IsNull(snpDespesaCorrecao("SomaOutras").Value), 0, snpDespesaCorrecao("SomaOutras").Value) + If(IsNull(snpDespesaCorrecao("SomaTransfCorrentes").Value), 0, snpDespesaCorrecao("SomaTransfCorrentes").Value))
                                End If
                            End If
                            supMontaLinha(locLinha, VB6Methods.Format6(locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                        End If
                    Else
                        ' Category 4 and any other category use the capital columns under the same
                        ' correction rule and the same null and zero handling.
                        If Not IsNull(snpDespesa("SomaInvestimentos").Value) Then
                            locVlCorrecao = 0
                            If snpDespesa("SomaInvestimentos").Value <> 0 Then
                                If Not snpDespesaCorrecao.EOF Then
                                    If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                        locVlCorrecao = CDec(If(IsNull(snpDespesaCorrecao("SomaInvestimentos").Value), 0, snpDespesaCorrecao("SomaInvestimentos").Value))
                                    End If
                                End If
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaInvestimentos").Value - locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                                locVlTotal4 = locVlTotal4 + If(IsNull(snpDespesa("SomaInvestimentos").Value), 0, snpDespesa("SomaInvestimentos").Value)
                                locVlTotal4 = locVlTotal4 - CDec(locVlCorrecao)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaInversoes").Value) Then
                            locVlCorrecao = 0
                            If snpDespesa("SomaInversoes").Value <> 0 Then
                                If Not snpDespesaCorrecao.EOF Then
                                    If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                        locVlCorrecao = CDec(If(IsNull(snpDespesaCorrecao("SomaInversoes").Value), 0, snpDespesaCorrecao("SomaInversoes").Value))
                                    End If
                                End If
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaInversoes").Value - locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                                locVlTotal5 = locVlTotal5 + If(IsNull(snpDespesa("SomaInversoes").Value), 0, snpDespesa("SomaInversoes").Value)
                                locVlTotal5 = locVlTotal5 - CDec(locVlCorrecao)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaTransfCapital").Value) Then
                            locVlCorrecao = 0
                            If snpDespesa("SomaTransfCapital").Value <> 0 Then
                                If Not snpDespesaCorrecao.EOF Then
                                    If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                        locVlCorrecao = CDec(If(IsNull(snpDespesaCorrecao("SomaTransfCapital").Value), 0, snpDespesaCorrecao("SomaTransfCapital").Value))
                                    End If
                                End If
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaTransfCapital").Value - locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                                locVlTotal6 = locVlTotal6 + If(IsNull(snpDespesa("SomaTransfCapital").Value), 0, snpDespesa("SomaTransfCapital").Value)
                                locVlTotal6 = locVlTotal6 - CDec(locVlCorrecao)
                            End If
                        End If
                        ' The capital row total is built the same way as the category 3 row total:
                        ' the raw sum of the three columns less the matching correction sums.
                        locVlCorrecao = 0
                        If If(IsNull(snpDespesa("SomaInvestimentos").Value), 0, snpDespesa("SomaInvestimentos").Value) + If(IsNull(snpDespesa("SomaInversoes").Value), 0, snpDespesa("SomaInversoes").Value) + If(IsNull(snpDespesa("SomaTransfCapital").Value), 0, snpDespesa("SomaTransfCapital").Value) <> 0 Then
                            locVlCorrecao = CDec(If(IsNull(snpDespesa("SomaInvestimentos").Value), 0, snpDespesa("SomaInvestimentos").Value) + If(IsNull(snpDespesa("SomaInversoes").Value), 0, snpDespesa("SomaInversoes").Value) + If(IsNull(snpDespesa("SomaTransfCapital").Value), 0, snpDespesa("SomaTransfCapital").Value))
                            If Not snpDespesaCorrecao.EOF Then
                                If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                                    locVlCorrecao = locVlCorrecao - (If(IsNull(snpDespesaCorrecao("SomaInvestimentos").Value), 0, snpDespesaCorrecao("SomaInvestimentos").Value) + If(IsNull(snpDespesaCorrecao("SomaInversoes").Value), 0, snpDespesaCorrecao("SomaInversoes").Value) + If(IsNull(snpDespesaCorrecao("SomaTransfCapital").Value), 0, snpDespesaCorrecao("SomaTransfCapital").Value))
                                End If
                            End If
                            supMontaLinha(locLinha, VB6Methods.Format6(locVlCorrecao, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                        End If
                    End If

                    ' The finished line holds the row label and whichever columns were filled.
                    supImprimeLinha(locLinha, "")

                    ' The correction cursor advances only after a matching row. A correction row
                    ' with no matching main row stays under the cursor, and later main rows are
                    ' compared against it.
                    If Not snpDespesaCorrecao.EOF Then
                        If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdCategoriaNivel1").Value = snpDespesa("cdCategoriaNivel1").Value Then
                            snpDespesaCorrecao.MoveNext()
                        End If
                    End If
                Else
                    ' Options other than LOA print the sums unchanged. Null or zero columns stay
                    ' blank, and the total column shows the sum of the row's three category
                    ' columns, with nulls read as 0, when that sum is nonzero.
                    If snpDespesa("cdCategoriaNivel1").Value = 3 Then
                        If Not IsNull(snpDespesa("SomaDespPessoal").Value) Then
                            If CDec(snpDespesa("SomaDespPessoal").Value) <> 0 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaDespPessoal").Value, "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaOutras").Value) Then
                            If CDec(snpDespesa("SomaOutras").Value) <> 0 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaOutras").Value, "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaTransfCorrentes").Value) Then
                            If CDec(snpDespesa("SomaTransfCorrentes").Value) <> 0 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaTransfCorrentes").Value, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                            End If
                        End If
                        If If(IsNull(snpDespesa("SomaDespPessoal").Value), 0, snpDespesa("SomaDespPessoal").Value) + If(IsNull(snpDespesa("SomaOutras").Value), 0, snpDespesa("SomaOutras").Value) + If(IsNull(snpDespesa("SomaTransfCorrentes").Value), 0, snpDespesa("SomaTransfCorrentes").Value) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpDespesa("SomaDespPessoal").Value), 0, snpDespesa("SomaDespPessoal").Value) + If(IsNull(snpDespesa("SomaOutras").Value), 0, snpDespesa("SomaOutras").Value) + If(IsNull(snpDespesa("SomaTransfCorrentes").Value), 0, snpDespesa("SomaTransfCorrentes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                        End If
                    Else
                        If Not IsNull(snpDespesa("SomaInvestimentos").Value) Then
                            If snpDespesa("SomaInvestimentos").Value <> 0 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaInvestimentos").Value, "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaInversoes").Value) Then
                            If snpDespesa("SomaInversoes").Value <> 0 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaInversoes").Value, "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                            End If
                        End If
                        If Not IsNull(snpDespesa("SomaTransfCapital").Value) Then
                            If snpDespesa("SomaTransfCapital").Value <> 0 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaTransfCapital").Value, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                            End If
                        End If
                        If If(IsNull(snpDespesa("SomaInvestimentos").Value), 0, snpDespesa("SomaInvestimentos").Value) + If(IsNull(snpDespesa("SomaInversoes").Value), 0, snpDespesa("SomaInversoes").Value) + If(IsNull(snpDespesa("SomaTransfCapital").Value), 0, snpDespesa("SomaTransfCapital").Value) <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpDespesa("SomaInvestimentos").Value), 0, snpDespesa("SomaInvestimentos").Value) + If(IsNull(snpDespesa("SomaInversoes").Value), 0, snpDespesa("SomaInversoes").Value) + If(IsNull(snpDespesa("SomaTransfCapital").Value), 0, snpDespesa("SomaTransfCapital").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                        End If
                    End If

                    supImprimeLinha(locLinha, "")

                    ' All six totals grow on every non-LOA row. Each SQL column tests
                    ' cdCategoriaNivel1, so a category 3 row holds 0 in the capital columns and
                    ' vice versa, and each total collects only its own category.
                    locVlTotal1 += If(IsNull(snpDespesa("SomaDespPessoal").Value), 0, snpDespesa("SomaDespPessoal").Value)
                    locVlTotal2 += If(IsNull(snpDespesa("SomaOutras").Value), 0, snpDespesa("SomaOutras").Value)
                    locVlTotal3 += If(IsNull(snpDespesa("SomaTransfCorrentes").Value), 0, snpDespesa("SomaTransfCorrentes").Value)
                    locVlTotal4 += If(IsNull(snpDespesa("SomaInvestimentos").Value), 0, snpDespesa("SomaInvestimentos").Value)
                    locVlTotal5 += If(IsNull(snpDespesa("SomaInversoes").Value), 0, snpDespesa("SomaInversoes").Value)
                    locVlTotal6 += If(IsNull(snpDespesa("SomaTransfCapital").Value), 0, snpDespesa("SomaTransfCapital").Value)
                End If

                ' The next row is read only after the row has been printed and added to the
                ' totals.
                snpDespesa.MoveNext()
            Loop

            snpDespesa.Close()
            ' The correction recordset is opened only for LOA, so it is closed only then.
            If optOpcaoRelatorio(0).Value Then
                snpDespesaCorrecao.Close()
            End If

            ' Grand total for the last category seen, chosen by locCatDesp1Anterior. Unlike the
            ' category break, every column prints here, zeros included.
            locLinha = VB6Methods.String6(132, " ")
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Total ..........", 16, "E", 25)
            If locCatDesp1Anterior = 3 Then
                supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal1), "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal2), "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal3), "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlTotal1 + locVlTotal2 + locVlTotal3, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal4), "#,###,###,###,##0.00", 0, 0), 18, "D", 61)
                supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal5), "#,###,###,###,##0.00", 0, 0), 18, "D", 79)
                supMontaLinha(locLinha, VB6Methods.Format6(CDec(locVlTotal6), "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlTotal4 + locVlTotal5 + locVlTotal6, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
            End If
            supImprimeLinha(locLinha, "")

            locLinha = VB6Methods.String6(132, " ")
            ' Summary page: a form feed, the summary header, then ImprimeResumoTotais.
            supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
            ImprimeCabecalhoResumo()
            ImprimeResumoTotais()

            ' The period bounds are built again in the same way. locdtFinal names the same local
            ' as locDtFinal, because VB identifiers ignore case.
            Dim locdtInicio As Date
            If optOpcaoRelatorio(0).Value Then
                locdtInicio = VB6Methods.CDate6("01/01/" & glbExercicio)
                locdtFinal = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio))
            Else
                locdtInicio = VB6Methods.CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locdtFinal = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))
            End If

            'Inclui comentário final do relatorio adicionado pelo usuário
            Dim loculUL As Integer = 0
            ' ImprimeComentarioFinal runs only when fugImprimeInformacaoAdicionalRelatorio returns
            ' False. That call receives the typed unit, the report code, the text output type and
            ' the period.
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text), loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locdtInicio, locdtFinal, loculUL) Then
                ImprimeComentarioFinal()
            End If

            'Imprimir rodapé específico do relatório
            ImprimeRodapeRelatorioRel()

            ' The last step of the run, pairing with the supInicializaRelatorio call that opened
            ' the report.
            supFinalizaRelatorio(Nothing)
        End If
    End Sub

End Class
