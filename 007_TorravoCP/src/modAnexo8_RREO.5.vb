' Writes the closing blocks of an education-spending annex into a spreadsheet. First comes a
' restos-a-pagar table for MDE spending from own taxes and FUNDEB. Then, after a page break,
' either a FUNDEB financial-flow table (exercise years up to 2016) or a two-column FUNDEB /
' Salário Educação availability table (later years), followed by a footer and numbered notes.
' Every cell goes through the subXLS helpers at the row held in locLinhaXLS, which only
' subXLSPulaLinha advances, so each row must be printed, merged and bordered before the cursor
' moves. Amounts come from module-level totals that are already set on entry, plus a few aggregate
' queries run here, and all are divided by locMilhares when shown. glfQuadro marks which block is
' being written, and several glf fields receive printed totals for other code to read.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Module modAnexo8_RREO


#Region "Variáveis Públicas"

#End Region


#Region "Variáveis locais"


#End Region

    ''' <summary>
    ''' Starts printing at the current locLinhaXLS and leaves the cursor below the last note row.
    ''' glbExercicio selects the labels, the item numbering and which lower table is drawn. If any
    ''' query cannot be opened, the routine returns at once, so the rows after that point, the
    ''' footer and the notes are never written.
    ''' </summary>
    Private Sub ImprimeControleFinanceiro2009()

        ' glfQuadro is zero while the header rows are written, so they are not tagged as part of a
        ' data block. It is set to the restos block only after the header rows are complete.
        glfQuadro = 0
        subXLSImprimeCelula("RESTOS A PAGAR INSCRITOS COM DISPONIBILIDADE FINANCEIRA", locLinhaXLS, COLUNA_LRF_01, gsCENTRO, locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
        ' The balance heading spans two rows (locLinhaXLS and locLinhaXLS + 1) because the second
        ' header row fills only the first and last column groups. The merge on the next line
        ' therefore covers columns 4 to 6 on both rows.
        subXLSImprimeCelula("SALDO ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_04, gsCENTRO, locFonteXLS, , , , , , gsCENTRO)
        Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS + 1, COLUNA_LRF_06)
        ' The cancelled-column heading uses the year of glbDtMovimento, not glbExercicio. For
        ' example, a movement date in 2018 prints "CANCELADO EM 2018".
        subXLSImprimeCelula("CANCELADO EM " & CStr(Year(glbDtMovimento)) & "", locLinhaXLS, COLUNA_LRF_07, gsCENTRO, locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)

        ' Moves to the second header row. Columns 4 to 6 on this row are already part of the
        ' merged balance heading from the row above.
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO", locLinhaXLS, COLUNA_LRF_01, gsCENTRO, locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
        ' Only the column letter of the cancelled heading depends on the year: (g) up to 2016 and
        ' (j) from 2017 onward.
        If glbExercicio <= 2016 Then
            subXLSImprimeCelula("(g)", locLinhaXLS, COLUNA_LRF_07, gsCENTRO, locFonteXLS)
        Else
            subXLSImprimeCelula("(j)", locLinhaXLS, COLUNA_LRF_07, gsCENTRO, locFonteXLS)
        End If

        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
        ' Borders are drawn only after both header rows exist, which is why they start at
        ' locLinhaXLS - 1. A thin outline surrounds the two-row header, and thin vertical lines
        ' from column 3 to column 9 separate the column groups.
        subXLSPoeBordas(locLinhaXLS - 1, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09, xbeContornoFino)
        subXLSPoeBordas(locLinhaXLS - 1, COLUNA_LRF_03, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)

        Call subXLSPulaLinha(, locLinhaXLS)

        ' From here until glfQuadro is reset, the rows written belong to the restos-a-pagar block.
        glfQuadro = enumQuadrosAnexo8.QUADRO_RESTOS_A_PAGAR


        '-- RESTOS A PAGAR DE DESPESAS COM MDE
        Dim lvlOrdemDespesa As Short = 46
        ' The item number depends on the year: 46 up to 2016, 45 for 2017 and 2018, and 44 from
        ' 2019. The 2019 test must come after the 2017 test so that it overrides it. The same
        ' number prefixes the .1 and .2 sub-items below, and the newer availability table keeps
        ' incrementing it.
        If glbExercicio >= 2017 Then lvlOrdemDespesa = 45
        If glbExercicio >= 2019 Then lvlOrdemDespesa = 44
        ' The total balance is empenhado minus pago minus anulado, with own-tax and FUNDEB figures
        ' added together. For example, empenhado 1000 + 500, pago 600 + 200 and anulado 50 + 0
        ' give 650. This equals the sum of the two sub-item balances printed below (350 and 300).
        locVlCalculoI = locvlEmpenhado + locvlEmpenhado_FUNDEB - (locvlPago + locvlPago_FUNDEB) - (locvlAnulado + locvlAnulado_FUNDEB)

        subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "-RESTOS A PAGAR DE DESPESAS COM MDE", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        ' Every monetary cell is divided by locMilhares and formatted with locMascaraXLS. The
        ' displayed scale therefore depends entirely on those two module values.
        subXLSImprimeCelula(locVlCalculoI / locMilhares, locLinhaXLS, COLUNA_LRF_04, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
        ' The cancelled total is the own-tax cancelled amount plus the FUNDEB cancelled amount,
        ' mirroring how the balance column combines both sources.
        Call subXLSImprimeCelula(((locVlCancelado + locVlCancelado_FUNDEB) / locMilhares), locLinhaXLS, COLUNA_LRF_07, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
        ' Only the inner vertical lines are drawn per data row. The outer edge of the block is
        ' closed later by the dashed contour.
        subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_03, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)

        Call subXLSPulaLinha(, locLinhaXLS)

        '-- EXECUTADAS COM RECURSOS DE IMPOSTOS VINCULADAS AO ENSINO
        If glbExercicio <= 2016 Then
            ' Up to 2016 the sub-item labels are upper case; later years use the mixed-case
            ' wording. The FUNDEB sub-item below follows the same rule.
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".1-EXECUTADAS COM RECURSOS DE IMPOSTOS VINCULADAS AO ENSINO", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
        Else
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".1-Executadas com Recursos de Impostos Vinculados ao Ensino", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
        End If
        ' The own-tax balance and its cancelled amount are stored in glf fields, so other code
        ' reads exactly the values printed here. The FUNDEB sub-item below stores only its
        ' cancelled amount, not its balance.
        glfRestosDespesasMDERecursosImpostosVinculadosEnsinoAteBimestre = locvlEmpenhado - locvlPago - locvlAnulado
        glfRestosDespesasMDERecursosImpostosVinculadosEnsinoCanceladoExercicio = locVlCancelado
        subXLSImprimeCelula(glfRestosDespesasMDERecursosImpostosVinculadosEnsinoAteBimestre / locMilhares, locLinhaXLS, COLUNA_LRF_04, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
        Call subXLSImprimeCelula((locVlCancelado / locMilhares), locLinhaXLS, COLUNA_LRF_07, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
        subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_03, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)
        Call subXLSPulaLinha(, locLinhaXLS)

        '-- EXECUTADAS COM RECURSOS DO FUNDEB
        If glbExercicio <= 2016 Then
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".2-EXECUTADAS COM RECURSOS DO FUNDEB", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
        Else
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".2-Executadas com Recursos do FUNDEB", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
        End If
        glfRestosDespesasMDERecursosFundebCanceladoExercicio = locVlCancelado_FUNDEB
        ' The FUNDEB balance is computed inline with the same empenhado minus pago minus anulado
        ' rule as the own-tax line.
        subXLSImprimeCelula((locvlEmpenhado_FUNDEB - locvlPago_FUNDEB - locvlAnulado_FUNDEB) / locMilhares, locLinhaXLS, COLUNA_LRF_04, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
        Call subXLSImprimeCelula((locVlCancelado_FUNDEB / locMilhares), locLinhaXLS, COLUNA_LRF_07, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
        subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_03, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)
        Call subXLSPulaLinha(, locLinhaXLS)

        ' After the cursor has moved, this dashed contour is applied to the single row below the
        ' last sub-item, across columns 1 to 9.
        subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09, xbeContornoTracejado)

        ' Clears the block tag before the spacer row and the page break that follow.
        glfQuadro = 0

        Call subXLSPulaLinha(, locLinhaXLS)
        '--------------------------------------------------------------------------------------------------------------------------------------------


        '--------------------------------------------------------------------------------------------------------------------------------------------
        Call subXLSNovaPagina(locLinhaXLS)

        ' A new page has just been started. Exercise years up to 2016 get the legacy single-value
        ' FUNDEB flow table; later years get the two-column availability table.
        If glbExercicio <= 2016 Then
            ' As in the first header, this heading spans two rows; the merges and borders below
            ' all extend to locLinhaXLS + 1.
            subXLSImprimeCelula("FLUXO FINANCEIRO DOS RECURSOS DO FUNDEB", locLinhaXLS, COLUNA_LRF_01, gsCENTRO, locFonteXLS, , , , , , gsCENTRO)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS + 1, COLUNA_LRF_07)
            subXLSImprimeCelula("VALOR", locLinhaXLS, COLUNA_LRF_08, gsCENTRO, locFonteXLS, , , , , , gsCENTRO)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS + 1, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS + 1, COLUNA_LRF_09, xbeContornoFino)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS + 1, COLUNA_LRF_09, , , , xbiVerticalFino)

            ' Skips both header rows, so the first data row starts directly below the heading.
            Call subXLSPulaLinha(2, locLinhaXLS)

            ' The opening balance is the sum of debit minus credit over SaldoContaContabil rows.
            ' These rows are joined to RelGastosEducacao on the reduced code and filtered by
            ' dtMesMovimento = 0 and idTipo = 9.
            locVlCalculoI = 0
            glbSQL = "SELECT SUM(vlDebito - vlCredito) AS vlSaldo "
            glbSQL = glbSQL & " FROM SaldoContaContabil, RelGastosEducacao "
            glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido"
            glbSQL = glbSQL & " AND dtMesMovimento = 0"
            glbSQL = glbSQL & " AND idTipo = 9"
            ' When Val(glfCdUG) is 9999, the unit filter is omitted, so the sum covers every unit.
            ' Any other value restricts the sum to that single unit.
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            ' On a failed query the routine exits here. Nothing after this point is written,
            ' including the footer and notes.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, Rs2005, glbPlataforma) Then Exit Sub
            While Not glbSnapShot.EOF
                ' The aggregate returns a single row whose value is null when nothing matches.
                ' Null is counted as zero, so an empty result gives an opening balance of 0 rather
                ' than an error.
                locVlCalculoI = locVlCalculoI + (If(IsNull(glbSnapShot("vlSaldo").Value), 0, glbSnapShot("vlSaldo").Value))
                Call glbSnapShot.MoveNext()
            End While
            Call glbSnapShot.Close()

            '47-SALDO FINANCEIRO EM 31 DE DEZEMBRO DE N-1
            glfQuadro = enumQuadrosAnexo8.QUADRO_FLUXO_FINANCEIRO
            ' The label year is one less than the year of glbDtMovimento. A 2015 movement date,
            ' for example, prints "31 DE DEZEMBRO DE 2014".
            subXLSImprimeCelula("47-SALDO FINANCEIRO EM 31 DE DEZEMBRO DE " & CStr(Year(glbDtMovimento) - 1), locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_07)
            ' Values in this table are written to column 9 and then merged across columns 8 and 9
            ' under the VALOR heading.
            Call subXLSImprimeCelula((locVlCalculoI / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)

            Call subXLSPulaLinha(, locLinhaXLS)

            '48-(+)INGRESSO DE RECURSOS ATÉ O BIMESTRE
            locVlCalculoII = locVlCalculoI
            ' locVlCalculoII must receive the opening balance before locVlCalculoI is overwritten;
            ' otherwise the opening balance is lost. locVlCalculoI is then reused to hold the
            ' inflow, locLinha111Ate + locLinha112Ate.
            locVlCalculoI = locLinha111Ate + locLinha112Ate
            subXLSImprimeCelula("48-(+)INGRESSO DE RECURSOS ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_07)
            Call subXLSImprimeCelula((locVlCalculoI / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)

            Call subXLSPulaLinha(, locLinhaXLS)

            '49-(-)PAGAMENTOS EFETUADOS ATÉ O BIMESTRE
            locVlCalculoII = locVlCalculoII + locVlCalculoI
            ' The running balance has just had the inflow added. The payment total shown is
            ' locLinha492Pago plus locVlPagoFUNDEB, which are exactly the two amounts printed
            ' separately in sub-rows 49.2 and 49.1.
            subXLSImprimeCelula("49-(-)PAGAMENTOS EFETUADOS ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_07)
            Call subXLSImprimeCelula(((locLinha492Pago + locVlPagoFUNDEB) / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            ' Payments are subtracted from the running balance. Example: opening 100 plus inflow
            ' 500, minus payments 300 + 50, leaves 250 before financial income is added.
            locVlCalculoII = locVlCalculoII - (locLinha492Pago + locVlPagoFUNDEB)

            '49.1-Orçamentário do Exercicio
            subXLSImprimeCelula("49.1-Orçamentário do Exercicio", locLinhaXLS, COLUNA_LRF_03, gsESQUERDA, locFonteXLS)
            ' Sub-rows put their label in column 3 and merge from column 2, which indents them one
            ' level under their parent row.
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_02, locLinhaXLS, COLUNA_LRF_07)
            Call subXLSImprimeCelula((locVlPagoFUNDEB / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '49.2-Restos a Pagar
            subXLSImprimeCelula("49.2-Restos a Pagar", locLinhaXLS, COLUNA_LRF_03, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_02, locLinhaXLS, COLUNA_LRF_07)
            Call subXLSImprimeCelula((locLinha492Pago / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '50-(+)RECEITA DE APLICAÇÃO FINANCEIRA DOS RECURSOS ATÉ O BIMESTRE
            subXLSImprimeCelula("50-(+)RECEITA DE APLICAÇÃO FINANCEIRA DOS RECURSOS ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_07)
            ' Application income comes from locLinha113Ate. The line after this row adds it to the
            ' running balance.
            Call subXLSImprimeCelula((locLinha113Ate / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '51-(=)SALDO FINANCEIRO NO EXERCÍCIO ATUAL
            locVlCalculoII = locVlCalculoII + locLinha113Ate
            ' The final balance is opening balance plus inflow, minus payments, plus application
            ' income. Continuing the example with income 10 gives 260. This label merges only up
            ' to column 5, not column 7 like the other rows.
            subXLSImprimeCelula("51-(=)SALDO FINANCEIRO NO EXERCÍCIO ATUAL", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_05)
            Call subXLSImprimeCelula((locVlCalculoII / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_08, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09, , , , xbiVerticalFino)
            ' A thick outline around this last row sets the final balance apart from the detail
            ' rows above it.
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09, xbeContornoGrosso)

            ' Only non-simplified sheets get an extra blank row here. This is balanced by the
            ' different skip counts below.
            If glfTipoPlanilha <> PLANILHA_PADRAO_SIMPLIFICADA Then
                Call subXLSPulaLinha(, locLinhaXLS)
            End If

            '--------------------------------------------------------------------------------------------------------------------------------------------

            glfQuadro = 0

            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
            ' The simplified sheet skips 2 rows here and the standard sheet skips 1, after its
            ' earlier extra skip. Both layouts therefore advance the cursor by 2 rows in total.
            ' The merged spacer falls on a different row in each layout.
            If glfTipoPlanilha = PLANILHA_PADRAO_SIMPLIFICADA Then
                Call subXLSPulaLinha(2, locLinhaXLS)
            Else
                Call subXLSPulaLinha(1, locLinhaXLS)
            End If
        Else

            '-CONTROLE DA DISPONIBILIDADE FINANCEIRA
            subXLSImprimeCelula("CONTROLE DA DISPONIBILIDADE FINANCEIRA", locLinhaXLS, COLUNA_LRF_01, gsCENTRO, locFonteXLS, , , , , , gsCENTRO)
            ' This header spans three rows (locLinhaXLS to locLinhaXLS + 2) for each of the three
            ' column groups. That is why the cursor later skips 3 rows.
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS + 2, COLUNA_LRF_03)
            subXLSImprimeCelula("FUNDEB", locLinhaXLS, COLUNA_LRF_04, gsCENTRO, locFonteXLS, , , , , , gsCENTRO)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS + 2, COLUNA_LRF_06)
            subXLSImprimeCelula("SALÁRIO EDUCAÇÃO", locLinhaXLS, COLUNA_LRF_07, gsCENTRO, locFonteXLS, , , , , , gsCENTRO)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS + 2, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS + 2, COLUNA_LRF_09, xbeContornoFino)
            ' Marks the FUNDEB group (columns 4 to 6) with xbeContornoGrosso, passed in a
            ' different optional argument position from the thin outer outline. Every data row
            ' below repeats this border on the same columns.
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS + 2, COLUNA_LRF_06, , xbeContornoGrosso)

            Call subXLSPulaLinha(3, locLinhaXLS)

            '-(=) DISPONIBILIDADE FINANCEIRA EM 31 DE DEZEMBRO DE N-1
            locVlCalculoI = 0
            ' Same opening-balance query as the legacy table (idTipo = 9). Its result feeds the
            ' FUNDEB column.
            glbSQL = "SELECT SUM(vlDebito - vlCredito) AS vlSaldo "
            glbSQL = glbSQL & " FROM SaldoContaContabil, RelGastosEducacao "
            glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido"
            glbSQL = glbSQL & " AND dtMesMovimento = 0"
            glbSQL = glbSQL & " AND idTipo = 9"
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, Rs2005, glbPlataforma) Then Exit Sub
            While Not glbSnapShot.EOF
                locVlCalculoI = locVlCalculoI + (If(IsNull(glbSnapShot("vlSaldo").Value), 0, glbSnapShot("vlSaldo").Value))
                Call glbSnapShot.MoveNext()
            End While
            Call glbSnapShot.Close()

            ' A second query with idTipo = 20 gives the opening balance for the Salário Educação
            ' column. Its accumulator is zeroed first, because the loop below adds to it.
            locVlCalculoISalEducacao = 0
            glbSQL = "SELECT SUM(vlDebito - vlCredito) AS vlSaldo "
            glbSQL = glbSQL & " FROM SaldoContaContabil, RelGastosEducacao "
            glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido"
            glbSQL = glbSQL & " AND dtMesMovimento = 0"
            glbSQL = glbSQL & " AND idTipo = 20"
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            ' On failure the routine exits here as well, before any row of this table has been
            ' written, leaving only the three-row header.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, Rs2005, glbPlataforma) Then Exit Sub
            While Not glbSnapShot.EOF
                locVlCalculoISalEducacao = locVlCalculoISalEducacao + (If(IsNull(glbSnapShot("vlSaldo").Value), 0, glbSnapShot("vlSaldo").Value))
                Call glbSnapShot.MoveNext()
            End While
            Call glbSnapShot.Close()

            ' Receipts for the Salário Educação column are the net collected revenue from
            ' DATAVIEW_SALDO_RECEITA. The rows are joined to RelGastosEducacao on both unit and
            ' code, filtered by idTipo = 1 and idnivel = 3, and limited to movement months up to
            ' Val(glfMesFinal).
            glbSQL = "SELECT SUM(vlReceitaArrecadadaLiquida) AS vlReceitaArrecadadaLiquida "
            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_RECEITA INNER JOIN RelGastosEducacao"
            glbSQL = glbSQL & " ON DATAVIEW_SALDO_RECEITA.cdunidadegestora = RelGastosEducacao.cdunidadegestora"
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_RECEITA.cdReceita = RelGastosEducacao.cdReduzido"
            glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 1"
            glbSQL = glbSQL & " AND RelGastosEducacao.idnivel = 3"
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_RECEITA.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL = glbSQL & " AND MONTH(DATAVIEW_SALDO_RECEITA.dtMovimento) <= " & Val(glfMesFinal)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, Rs2005, glbPlataforma) Then Exit Sub
            While Not glbSnapShot.EOF
                ' The query result is added onto whatever locLinha47 already holds on entry,
                ' because the field is not set to zero here first.
                locLinha47 = locLinha47 + (If(IsNull(glbSnapShot("vlReceitaArrecadadaLiquida").Value), 0, glbSnapShot("vlReceitaArrecadadaLiquida").Value))
                Call glbSnapShot.MoveNext()
            End While

            Call glbSnapShot.Close()

            ' Budget payments for the Salário Educação column, net of reversals, use the same join
            ' pattern with idTipo = 2. They are added onto locLinha481Pago.
            glbSQL = "SELECT SUM(vlPagoMenosEstorno) AS vlPago"
            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA INNER JOIN RelGastosEducacao"
            glbSQL = glbSQL & " ON DATAVIEW_SALDO_DESPESA.cdunidadegestora = RelGastosEducacao.cdunidadegestora"
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_DESPESA.cdDespesa = RelGastosEducacao.cdReduzido"
            glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 2"
            glbSQL = glbSQL & " AND RelGastosEducacao.idnivel = 3"
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL = glbSQL & " AND MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & Val(glfMesFinal)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, Rs2005, glbPlataforma) Then Exit Sub
            While Not glbSnapShot.EOF
                locLinha481Pago = locLinha481Pago + (If(IsNull(glbSnapShot("vlPago").Value), 0, glbSnapShot("vlPago").Value))
                Call glbSnapShot.MoveNext()
            End While

            Call glbSnapShot.Close()

            ' The block tag is set only after all four queries succeed, immediately before the
            ' first data row.
            glfQuadro = enumQuadrosAnexo8.QUADRO_FLUXO_FINANCEIRO

            ' Item numbers continue from the restos item. For 2019, which starts at 44, the rows
            ' are numbered 45 (opening), 46 (inflow), 47 (payments, with 47.1 and 47.2), 48
            ' (application income), 49 (availability), 50 (adjustments) and 51 (conciliated
            ' balance).
            lvlOrdemDespesa = lvlOrdemDespesa + 1
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "-DISPONIBILIDADE FINANCEIRA EM 31 DE DEZEMBRO DE " & CStr(Year(glbDtMovimento) - 1) & "", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
            ' On every data row of this table, FUNDEB amounts go to the group in columns 4 to 6
            ' and Salário Educação amounts go to the group in columns 7 to 9.
            Call subXLSImprimeCelula((locVlCalculoI / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            Call subXLSImprimeCelula((locVlCalculoISalEducacao / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '-(+)INGRESSO DE RECURSOS ATÉ O BIMESTRE
            locVlCalculoII = locVlCalculoI
            ' There are two running balances: locVlCalculoII for FUNDEB and
            ' locVlCalculoIISalEducacao for Salário Educação. Both are seeded with their opening
            ' balances before locVlCalculoI is reused for the FUNDEB inflow.
            locVlCalculoIISalEducacao = locVlCalculoISalEducacao
            locVlCalculoI = locLinha111Ate + locLinha112Ate
            lvlOrdemDespesa = lvlOrdemDespesa + 1
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "-(+)INGRESSO DE RECURSOS ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
            Call subXLSImprimeCelula((locVlCalculoI / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)

            ' The Salário Educação inflow is the revenue sum gathered into locLinha47 by the query
            ' above.
            Call subXLSImprimeCelula((locLinha47 / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '-(-)PAGAMENTOS EFETUADOS ATÉ O BIMESTRE
            locVlCalculoII = locVlCalculoII + locVlCalculoI
            ' The FUNDEB running balance has just had the inflow added. The Salário Educação
            ' balance is not touched until the availability row, where it is computed in a single
            ' step.
            lvlOrdemDespesa = lvlOrdemDespesa + 1
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "-(-)PAGAMENTOS EFETUADOS ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
            Call subXLSImprimeCelula(((locLinha492Pago + locVlPagoFUNDEB) / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            ' Salário Educação payments are locLinha481Pago (current budget, from the query) plus
            ' locLinha482Pago (restos). These match the two sub-rows below.
            Call subXLSImprimeCelula(((locLinha481Pago + locLinha482Pago) / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            ' The FUNDEB running balance now has both payment parts subtracted, mirroring the
            ' legacy table.
            locVlCalculoII = locVlCalculoII - (locLinha492Pago + locVlPagoFUNDEB)

            '-Orçamento do Exercicio
            If glbExercicio <= 2016 Then
                ' The .1 and .2 sub-rows reuse the payments item number without incrementing it.
                ' Only the wording of the .1 label changes after 2016.
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".1 Orçamentário do Exercício", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
            Else
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".1 Orçamento do Exercício", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
            End If

            Call subXLSImprimeCelula((locVlPagoFUNDEB / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            Call subXLSImprimeCelula((locLinha481Pago / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '-Restos a Pagar
            glfPagamentosAteBimestreRestosFundeb = locLinha492Pago
            ' The restos payments of both columns are stored in glf fields, so other code reads
            ' the same amounts that are printed on this row.
            glfPagamentosAteBimestreRestosSalarioEducacao = locLinha482Pago
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".2 Restos a Pagar", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
            Call subXLSImprimeCelula((locLinha492Pago / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            Call subXLSImprimeCelula((locLinha482Pago / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '-(+)RECEITA DE APLICAÇÃO FINANCEIRA DOS RECURSOS ATÉ O BIMESTRE
            lvlOrdemDespesa = lvlOrdemDespesa + 1
            ' Application income for the Salário Educação column is locVlAplFinSalSaude. It is
            ' stored in a glf field and later added into that column's balance.
            glfReceitaAplicacaoRecursosAteBimestreSalarioEducacao = locVlAplFinSalSaude
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "-(+)RECEITA DE APLICAÇÃO FINANCEIRA DOS RECURSOS ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
            Call subXLSImprimeCelula((locLinha113Ate / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            Call subXLSImprimeCelula((locVlAplFinSalSaude / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '-(=)DISPONIBILIDADE FINANCEIRA ATÉ O BIMESTRE
            locVlCalculoII = locVlCalculoII + locLinha113Ate
            ' The Salário Educação balance is computed in one step: opening + application income +
            ' receipts − budget payments − restos payments. For example, 40 + 2 + 300 − 250 − 30 =
            ' 62. The FUNDEB balance gets the same result through the separate steps applied
            ' above.
            locVlCalculoIISalEducacao = locVlCalculoIISalEducacao + (locVlAplFinSalSaude + locLinha47 - locLinha481Pago - locLinha482Pago)
            lvlOrdemDespesa = lvlOrdemDespesa + 1

            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "-(=)DISPONIBILIDADE FINANCEIRA ATÉ O BIMESTRE", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
            Call subXLSImprimeCelula((locVlCalculoII / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            Call subXLSImprimeCelula((locVlCalculoIISalEducacao / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            '(+) AJUSTES
            lvlOrdemDespesa = lvlOrdemDespesa + 1
            ' The adjustment row and all its sub-rows print literal zeros. They are never added to
            ' either running balance, so the conciliated balance always equals the availability
            ' row.
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "- (+) AJUSTES", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
            Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

            ' Up to 2018, two adjustment sub-rows are printed; from 2019, four. All of them share
            ' the adjustments item number.
            If glbExercicio <= 2018 Then
                '-Retenções
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".1 Retenções", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
                subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
                Call subXLSPulaLinha(, locLinhaXLS)

                '-Conciliação Bancária
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".2 Conciliação Bancária", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
                subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
                Call subXLSPulaLinha(, locLinhaXLS)
            Else
                '.1 (+) Retenções
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".1 (+) Retenções", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
                subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
                Call subXLSPulaLinha(, locLinhaXLS)

                '.2 (-) Valores a recuperar
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".2 (-) Valores a recuperar", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
                subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
                Call subXLSPulaLinha(, locLinhaXLS)

                '.3 (+) Outros valores extraorçamentários
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".3 (+) Outros valores extraorçamentários", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
                subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
                Call subXLSPulaLinha(, locLinhaXLS)

                '.4 (+) Conciliação Bancária
                subXLSImprimeCelula(Str6(lvlOrdemDespesa) & ".4 (+) Conciliação Bancária", locLinhaXLS, COLUNA_LRF_02, gsESQUERDA, locFonteXLS)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
                Call subXLSImprimeCelula(0, locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
                Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
                subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
                Call subXLSPulaLinha(, locLinhaXLS)
            End If

            '(=)SALDO FINANCEIRO CONCILIADO 
            lvlOrdemDespesa = lvlOrdemDespesa + 1
            ' Prints the same two running balances as the availability row, because the
            ' adjustments contribute nothing. A thin outline then closes the whole table across
            ' columns 1 to 9.
            subXLSImprimeCelula(Str6(lvlOrdemDespesa) & "-(=)SALDO FINANCEIRO CONCILIADO", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_03)
            Call subXLSImprimeCelula((locVlCalculoII / locMilhares), locLinhaXLS, COLUNA_LRF_06, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06)
            Call subXLSImprimeCelula((locVlCalculoIISalEducacao / locMilhares), locLinhaXLS, COLUNA_LRF_09, gsDIREITA, locFonteXLS, , , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_07, locLinhaXLS, COLUNA_LRF_09)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_04, locLinhaXLS, COLUNA_LRF_06, , xbeContornoFino)
            subXLSPoeBordas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09, xbeContornoFino)
            Call subXLSPulaLinha(, locLinhaXLS)

        End If

        '-Rodapé
        subXLSImprimeCelula(ObterInformacoesRodape, locLinhaXLS, COLUNA_LRF_01, gsDIREITA, 10, , , , , , , , , True)
        ' The footer text from ObterInformacoesRodape is printed right-aligned at size 10 with an
        ' extra True flag, and its row is merged across all nine columns with a True flag as well.
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09, , True)
        Call subXLSPulaLinha(, locLinhaXLS)

        ' 1ª Nota de rodapé
        subXLSImprimeCelula(Chr(185) & "Limites mínimos anuais a serem cumpridos no encerramento do exercício.", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        Call subXLSPulaLinha(, locLinhaXLS)

        ' 2ª Nota de rodapé
        subXLSImprimeCelula(Chr(178) & "Art. 21, § 2º, Lei 11.494/2007: ""Até 5% dos recursos recebidos à conta dos Fundos, inclusive relativos à complementação da União recebidos nos termos do § 1º do art. 6º desta Lei, poderão ser", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        Call subXLSPulaLinha(, locLinhaXLS)
        subXLSImprimeCelula(" utilizados no 1º trimestre do exercício imediatamente subsequente, mediante abertura de crédito adicional.""", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        Call subXLSPulaLinha(, locLinhaXLS)

        ' 3ª Nota de rodapé
        subXLSImprimeCelula(Chr(179) & "Caput do artigo 212 da CF/1988.", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        Call subXLSPulaLinha(, locLinhaXLS)

        ' 4ª Nota de rodapé
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        subXLSImprimeCelula(funNumeroSobrescrito(4) & "Os valores referentes à parcela dos Restos a Pagar inscritos sem disponibilidade financeira vinculada à educação deverão ser informados somente no RREO do último bimestre do exercício.", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        Call subXLSPulaLinha(, locLinhaXLS)

        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        ' 5ª Nota de rodapé
        subXLSImprimeCelula(funNumeroSobrescrito(5) & "Limites mínimos anuais a serem cumpridos no encerramento do exercício, no âmbito de atuação prioritária, conforme LDB, art. 11, V.", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        Call subXLSPulaLinha(, locLinhaXLS)

        ' 6ª Nota de rodapé
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        ' Note 6 also spans two rows. Each row is merged before the text is written.
        subXLSImprimeCelula(funNumeroSobrescrito(6) & "Nos cinco primeiros bimestres do exercício o acompanhamento poderá ser feito com base na despesa empenhada ou na despesa liquidada. No último bimestre do exercício, o valor deverá", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        Call subXLSPulaLinha(, locLinhaXLS)
        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        subXLSImprimeCelula(" corresponder ao total da despesa empenhada", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
        Call subXLSPulaLinha(, locLinhaXLS)

        'Nota 7
        If (glbExercicio >= 2017) And (Val(glfMesFinal)) = 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
            subXLSImprimeCelula(funNumeroSobrescrito(7) & "Essa coluna poderá ser apresentada somente no último bimestre", locLinhaXLS, COLUNA_LRF_01, gsESQUERDA, locFonteXLS)
            Call subXLSPulaLinha(, locLinhaXLS)
            subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        End If

        ' As with the legacy table, the extra skip here and the 1-or-2 skip below make both sheet
        ' types advance the same total number of rows.
        If glfTipoPlanilha <> PLANILHA_PADRAO_SIMPLIFICADA Then
            Call subXLSPulaLinha(, locLinhaXLS)
        End If

        ' Clears the block tag so that rows written after this routine are not attributed to the
        ' availability table.
        glfQuadro = 0

        subXLSAgrupaCelulas(locLinhaXLS, COLUNA_LRF_01, locLinhaXLS, COLUNA_LRF_09)
        If glfTipoPlanilha = PLANILHA_PADRAO_SIMPLIFICADA Then
            Call subXLSPulaLinha(2, locLinhaXLS)
        Else
            Call subXLSPulaLinha(1, locLinhaXLS)
        End If

    End Sub


End Module
