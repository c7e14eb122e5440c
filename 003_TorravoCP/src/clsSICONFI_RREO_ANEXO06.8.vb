' Writes the expense block of the report into an Excel sheet, one row per expense group, by
' scanning the snfDespesa recordset again for each group. Each group follows the same pattern:
' zero the six shared glfVl* accumulators, write and merge the label cell, walk the recordset to
' EOF summing the records whose Nivel1, Nivel2 and Nivel4 codes match, then rewind to the first
' record. Top-level rows write the sums into columns 4 to 9, scaled by glfMilhares, then advance
' the row, draw borders and may start a new page. Sub-rows leave the filled accumulators in place
' and call ImprimeDetalheXLS. The primary current, primary capital and the two reserve rows also
' build the running glfVlTotal* sums, so the sections must keep this order, and the recordset must
' be on its first record when the method is entered.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports SULibrary.modSUPRINT
Imports SULibrary.clsSUPRINT
Imports SULibrary.modSUEXCEL
Imports SULibrary.clsSUEXCEL
Imports SULibrary.modSU_GCTT1


Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Takes no arguments and returns nothing; everything flows through shared fields. glfLinhaXLS
    ''' is the current sheet row, moved forward by subXLSPulaLinha and subXLSNovaPagina. The six
    ''' glfVl* fields are reused by every section. The glfVlTotal* fields are overwritten at the
    ''' primary current row, then added to at the primary capital, contingency reserve and RPPS
    ''' reserve rows. The first scan does not rewind before it starts, so it only sees the records
    ''' from wherever snfDespesa currently stands.
    ''' </summary>
    Private Sub ImprimeDespesaXLS2007()
        ' *******************************************************************
        '   DESPESAS CORRENTES (VIII)
        ' *******************************************************************
        '
        
        glfVlPrevista = 0
        ' The accumulators are shared fields, not locals, so all six must be zeroed before each
        ' scan; a missing reset would carry the previous section's sums into this row.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        'Imprime a linha "DESPESAS CORRENTES"
        subXLSImprimeCelula("DESPESAS CORRENTES(VIII)", glfLinhaXLS, 1, "E", glfFonteXLS)
        ' Top-level labels start in column 1 and are merged across columns 1 to 3. Subgroup labels
        ' start in column 2 and are merged over 2 to 3. The three inversões breakdown rows are
        ' written in column 3 with no merge.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        'Loop até final do arquivo snfDespesa
        Do While (Not snfDespesa.EOF)
            '
            '   Acumula códigos nível 3 de todos os códigos nível 2
            '
            If (snfDespesa("Nivel1").Value = 3) Then
                ' Every record with Nivel1 = 3 counts here, whatever its Nivel2, so this row is
                ' the sum of the three subgroup rows below (Nivel2 1, 2 and 3) whenever Nivel2
                ' holds only those values. A Null amount adds 0: two matching records with Orcado
                ' 1000 and Null give glfVlPrevista = 1000.
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                ' Each field feeds its own accumulator, and the accumulators land in fixed columns
                ' below: Orcado in 4, vlLiquidadoBim in 5, vlLiquidadoPeriodo in 6,
                ' vlNaoProcessadoAtu in 7, vlLiquidadoAnt in 8 and vlNaoProcessadoAnt in 9.
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The next section's loop starts from the current record, so this rewind is what lets
            ' it see the whole recordset. Without it, that loop would find EOF at once and its row
            ' would print zeros. The RecordCount guard skips the rewind when there is nothing to
            ' move to.
            snfDespesa.MoveFirst()
        End If

        'Imprime os valores do cabeçalho para despesa Corrente
        subXLSImprimeCelula((glfVlPrevista / glfMilhares), glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' The cells are written in column order, not accumulation order. The not-processed current
        ' value (column 7) comes before the previous-year value (column 8). Each value is divided
        ' by glfMilhares before printing: if glfMilhares were 1000, a sum of 1234567 would be
        ' written as 1234.567 and then formatted by glfMascaraXLS.
        subXLSImprimeCelula((glfVlBimestre / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfVlPeriodo / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfVlNaoProcAtu / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfVlAnterior / glfMilhares), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' All six cells go on glfLinhaXLS, the same row as the label, because the row is only
        ' advanced after the last one.
        subXLSImprimeCelula((glfVlNaoProcAnt / glfMilhares), glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        'Pula uma linha na planilha do Excel e inicializa coluna A
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Número da ultima linha menos um.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 9)

        ' Checks whether the page would change within the next three rows. The page index is the
        ' row divided by glbnrLinhasPorPagina and truncated. With 50 rows per page, row 48 gives
        ' Int(0.96) = 0 now and Int(51/50) = 1 three rows on. The difference is 1 and starts a new
        ' page. Row 40 gives 0 and 0, so it does not.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        ' The If below tests the difference itself as a condition, which Option Strict Off allows.
        ' Any nonzero difference counts as True, and zero counts as False.
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        'Se mudou de página, imprime o cabeçalho da próxima página
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            'Pula para próxima página e imprime cabeçalho
            subXLSNovaPagina(glfLinhaXLS)
            ' A new page is opened and the sheet header written before the next section's label,
            ' so no group label is printed just ahead of a break.
            ImprimeCabecalhoXLS()
        End If

        ' *******************************************************************
        '   PESSOAL E ENCARGOS SOCIAIS (VIII.A)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' Subgroup rows reuse the same six accumulators, so they are reset here just as for the
        ' top-level row.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        ' A subgroup label, placed one column further right than the top-level labels so it reads
        ' as part of the group above it.
        subXLSImprimeCelula("Pessoal e Encargos Sociais", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        ' This scan relies on the MoveFirst above. It sees every record again, not only those
        ' after the previous section's matches.
        Do While (Not snfDespesa.EOF)
            '
            '   Acumula códigos nível 3 de todos os códigos nível 2
            '
            If (snfDespesa("Nivel1").Value = 3 And _
            snfDespesa("Nivel2").Value = 1) Then
                ' Only Nivel1 = 3 records with Nivel2 = 1 are summed. This is the first of the
                ' three parts of the current expense total.
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind has the same reason as before: the next loop walks the recordset from its
            ' current position.
            snfDespesa.MoveFirst()
        End If


        ' For subgroup rows no value cells are written here; the accumulators are left filled when
        ' ImprimeDetalheXLS is called, and the row advance for this line happens through that call
        ' rather than through subXLSPulaLinha here.
        ImprimeDetalheXLS()
        ' After some detail rows the glbSaltouPagina flag is checked, and ImprimeCabecalho runs
        ' when it is set. This check follows only the Pessoal, Aquisição, Demais Inversões and
        ' Amortização rows.
        If (glbSaltouPagina) Then
            ImprimeCabecalho()
        End If

        ' *******************************************************************
        '   JUROS E CORRECAO MONETARIA DA DIVIDA (VIII.B)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset again so the interest row starts from zero instead of the
        ' Pessoal sums.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        ' The interest row is labelled with its own numeral (IX), which the primary current label
        ' below subtracts.
        subXLSImprimeCelula("Juros e Encargos da Dívida(IX)", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Nivel2 = 2 selects the interest records. This subgroup is the one left out of the
            ' primary current total further down.
            If (snfDespesa("Nivel1").Value = 3 And _
            snfDespesa("Nivel2").Value = 2) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            snfDespesa.MoveFirst()
        End If

        ' The detail row is printed with the interest sums; no page-jump check follows this call.
        ImprimeDetalheXLS()

        ' *******************************************************************
        '   OUTRAS DESPESAS CORRENTES (VIII.C)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset before the third current-expense subgroup.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        subXLSImprimeCelula("Outras Despesas Correntes", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Nivel2 = 3 selects the remaining current expenses within Nivel1 = 3.
            If (snfDespesa("Nivel1").Value = 3 And _
            snfDespesa("Nivel2").Value = 3) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            snfDespesa.MoveFirst()
        End If

        ' This is the last current-expense detail row before the primary current total.
        ImprimeDetalheXLS()

        ' ****************************************************************************************************
        '   TOTAL CORRENTE LÍQUIDA (Total das despesas do Poder ou Órgão referidas no inciso I do §1o do art. 161 da CF)
        ' ****************************************************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset so the primary current total is counted from scratch and is
        ' not added to the subgroup sums.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        subXLSImprimeCelula("DESPESAS PRIMÁRIAS CORRENTES(X)=(VIII-IX)", glfLinhaXLS, 1, "E", glfFonteXLS)
        ' The total row is laid out like the group header, with its label merged over columns 1 to
        ' 3.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        Do While (Not snfDespesa.EOF)
            ' Sums Nivel2 1 and 3 and leaves out 2, giving Pessoal plus Outras without the
            ' interest row. With Pessoal 500, Juros 100 and Outras 300, the header above shows 900
            ' and this row shows 800. VB's And/Or evaluate both sides, so every comparison is made
            ' for each record.
            If (snfDespesa("Nivel1").Value = 3 And _
            (snfDespesa("Nivel2").Value = 1 Or _
            snfDespesa("Nivel2").Value = 3)) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed because the capital scans that follow start from the current
            ' record.
            snfDespesa.MoveFirst()
        End If

        'Guarda total da Despesa
        glfVlTotalDespesaOrcada = glfVlPrevista
        ' These lines assign rather than add, so the glfVlTotal* fields are restarted here from
        ' the primary current sums. Any earlier contents are discarded, and the capital and
        ' reserve rows below build on this value.
        glfVlTotalDespesaBimestre = glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlAnterior
        glfVlTotalNaoProcAtu = glfVlNaoProcAtu
        glfVlTotalNaoProcAnt = glfVlNaoProcAnt

        'Imprime os valores do total da Despesa Corrente Líquida
        subXLSImprimeCelula((glfVlPrevista / glfMilhares), glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' The printed values come from the local accumulators, not the glfVlTotal* fields, so this
        ' row shows only the primary current figures.
        subXLSImprimeCelula((glfVlBimestre / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfVlPeriodo / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfVlNaoProcAtu / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfVlAnterior / glfMilhares), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfVlNaoProcAnt / glfMilhares), glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        'Pula uma linha na planilha do Excel e inicializa coluna A
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Número da ultima linha menos um.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 9)

        ' This is the same three-row look-ahead as after the current header: a new page starts if
        ' row + 3 falls on a later page than the current row.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        'Se mudou de página, imprime o cabeçalho da próxima página
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            'Pula para próxima página e imprime cabeçalho
            subXLSNovaPagina(glfLinhaXLS)
            ' The new-page header comes before the capital section so that its heading and
            ' sub-rows start together.
            ImprimeCabecalhoXLS()
        End If

        ' *******************************************************************
        '   DESPESAS DE CAPITAL (XI)
        ' *******************************************************************
        '
        glfVlPrevista = 0
        ' The accumulators are reset before the capital section, so the primary current sums just
        ' stored in the totals are not carried into it.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        
        
        subXLSImprimeCelula("DESPESAS DE CAPITAL(XI)", glfLinhaXLS, 1, "E", glfFonteXLS)
        ' The capital header uses the top-level layout: label in column 1, merged to column 3.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        'Loop até final do arquivo snfDespesa
        Do While (Not snfDespesa.EOF)
            '
            '   Acumula códigos nível 4 de todos os códigos nível 2
            '
            If (snfDespesa("Nivel1").Value = 4) Then
                ' Every record with Nivel1 = 4 counts, so this row covers investments, inversões
                ' and amortização together.
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed because the capital subgroups below each scan from the current
            ' record.
            snfDespesa.MoveFirst()
        End If

        'imprime os valores do cabeçalho para despesa de capital
        Call subXLSImprimeCelula((glfVlPrevista / glfMilhares), glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' The values are written in the same column order as the current header, divided by
        ' glfMilhares.
        Call subXLSImprimeCelula((glfVlBimestre / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlPeriodo / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAtu / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlAnterior / glfMilhares), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAnt / glfMilhares), glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        'Pula uma linha na planilha do Excel e inicializa coluna A
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Número da ultima linha menos um.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 9)

        ' A new page starts if the page index changes within the next three rows.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        'Se mudou de página, imprime o cabeçalho da próxima página
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            'Pula para próxima página e imprime cabeçalho
            subXLSNovaPagina(glfLinhaXLS)
            ' The header is written on the new page before the first capital subgroup.
            ImprimeCabecalhoXLS()
        End If

        ' *******************************************************************
        '   INVESTIMENTOS (XI.A)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset before the investments subgroup.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        subXLSImprimeCelula("Investimentos", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Nivel2 = 4 within Nivel1 = 4 selects investments. The whole of this subgroup is
            ' later counted in the primary capital total.
            If (snfDespesa("Nivel1").Value = 4 And _
            snfDespesa("Nivel2").Value = 4) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed for the inversões scan that follows.
            snfDespesa.MoveFirst()
        End If

        ' The detail row is printed from the investment sums.
        ImprimeDetalheXLS()

        ' *******************************************************************
        '   INVERSOES FINANCEIRAS (XI.B)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset before the inversões subgroup.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        subXLSImprimeCelula("Inversões Financeiras", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Nivel2 = 5 takes every inversões record, including the Nivel4 64 and 66 records that
            ' the three breakdown rows below separate out.
            If (snfDespesa("Nivel1").Value = 4 And _
            snfDespesa("Nivel2").Value = 5) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind lets the breakdown scans see every record again.
            snfDespesa.MoveFirst()
        End If

        ' The detail row is printed for all of Nivel2 = 5 before its breakdown.
        ImprimeDetalheXLS()

        ' *******************************************************************
        '   CONCESSAO DE EMPRESTIMOS (XI.C)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset before the first breakdown row.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        ' The breakdown row's label goes in column 3 with no merge, so it sits under the inversões
        ' subgroup.
        subXLSImprimeCelula("Concessão de Empréstimos(XII)", glfLinhaXLS, 3, "E", glfFonteXLS)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Narrows Nivel2 = 5 to the records whose Nivel4 is 66. These are left out of the
            ' primary capital total.
            If (snfDespesa("Nivel1").Value = 4 And _
                snfDespesa("Nivel2").Value = 5 And _
                snfDespesa("Nivel4").Value = 66) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed before the Nivel4 = 64 scan.
            snfDespesa.MoveFirst()
        End If

        ' The detail row is printed for the Nivel4 = 66 sums.
        ImprimeDetalheXLS()

        ' *******************************************************************
        '   AQUISICAO TITULOS DE CAPITAL INTEGRALIZADO (XI.D)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset before the next breakdown row.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        ' This label is also in column 3 and unmerged, matching the other breakdown rows.
        subXLSImprimeCelula("Aquisição Título de Capital Integralizado(XIII)", glfLinhaXLS, 3, "E", glfFonteXLS)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Narrows Nivel2 = 5 to the records whose Nivel4 is 64, the second slice kept out of
            ' the primary capital total.
            If (snfDespesa("Nivel1").Value = 4 And _
                snfDespesa("Nivel2").Value = 5 And _
                snfDespesa("Nivel4").Value = 64) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed before the remainder scan.
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()
        ' The page-jump flag is checked after this detail row, as after Pessoal.
        If (glbSaltouPagina) Then
            ImprimeCabecalho()
        End If


        ' *******************************************************************
        '   DEMAIS INVERSÕES FINANCEIRAS (XI.E)
        ' *******************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset before the remainder row.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        subXLSImprimeCelula("Demais Inversões Financeiras", glfLinhaXLS, 3, "E", glfFonteXLS)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Takes the Nivel2 = 5 records whose Nivel4 is neither 64 nor 66. The three breakdown
            ' rows therefore add up to the inversões row. With inversões 900, Nivel4 66 at 200 and
            ' Nivel4 64 at 100, this row gets 600.
            If (snfDespesa("Nivel1").Value = 4 And _
                snfDespesa("Nivel2").Value = 5 And _
                (snfDespesa("Nivel4").Value <> 64 And _
                snfDespesa("Nivel4").Value <> 66)) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed before the amortização scan.
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()
        ' The page-jump flag is checked after the remainder row as well.
        If (glbSaltouPagina) Then
            ImprimeCabecalho()
        End If

        ' *******************************************************************
        '   AMORTIZACAO DA DIVIDA (XI.F)
        ' *******************************************************************

        glfVlPrevista = 0
        ' The accumulators are reset before the amortização subgroup.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        subXLSImprimeCelula("Amortização da Dívida(XIV)", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        Do While (Not snfDespesa.EOF)
            ' Nivel2 = 6 within Nivel1 = 4 is the last capital subgroup. It is left out of the
            ' primary capital total.
            If (snfDespesa("Nivel1").Value = 4 And _
            snfDespesa("Nivel2").Value = 6) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed before the primary capital scan.
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()
        ' The page-jump flag is checked once more before the primary capital total.
        If (glbSaltouPagina) Then
            ImprimeCabecalho()
        End If

        ' ****************************************************************************************************
        '   TOTAL DE CAPITAL LÍQUIDA (Total das despesas de Capital de um ente da Federação, previstas no PPA)
        ' ****************************************************************************************************
        '

        glfVlPrevista = 0
        ' The accumulators are reset so the primary capital total is counted from scratch.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        '
        '   Acumula códigos nível 3 de todos os códigos nível 2
        '
        subXLSImprimeCelula("DESPESAS PRIMÁRIAS DE CAPITAL(XV)=(XI-XII-XIII-XIV)", glfLinhaXLS, 1, "E", glfFonteXLS)
        ' The primary capital total uses the top-level layout, like the primary current total.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        Do While (Not snfDespesa.EOF)
            ' Sums investments (Nivel2 = 4) plus the inversões remainder (Nivel2 = 5, Nivel4 not
            ' 64 or 66). This leaves out both Nivel4 slices and amortização. With investments
            ' 1500, remainder 600, slices 300 and amortização 400, the capital header shows 2800
            ' and this row shows 2100.
            If (snfDespesa("Nivel1").Value = 4 And _
            (snfDespesa("Nivel2").Value = 4 Or _
            (snfDespesa("Nivel2").Value = 5 And _
            (snfDespesa("Nivel4").Value <> 66 And _
            snfDespesa("Nivel4").Value <> 64)))) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed before the contingency reserve scan.
            snfDespesa.MoveFirst()
        End If

        'Acumulando o total e valor não proc.
        glfVlTotalDespesaOrcada = glfVlTotalDespesaOrcada + glfVlPrevista
        ' From here the totals are added to, not replaced. After this line they hold primary
        ' current plus primary capital, for example 800 + 2100 = 2900 for the budgeted column.
        glfVlTotalDespesaBimestre = glfVlTotalDespesaBimestre + glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlTotalDespesaPeriodo + glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlTotalDespesaAnterior + glfVlAnterior
        glfVlTotalNaoProcAtu = glfVlTotalNaoProcAtu + glfVlNaoProcAtu
        glfVlTotalNaoProcAnt = glfVlTotalNaoProcAnt + glfVlNaoProcAnt

        'Imprime os valores do cabeçalho para Total das Despesas de Capital
        Call subXLSImprimeCelula((glfVlPrevista / glfMilhares), glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' The printed values are only the primary capital sums; the combined totals are not
        ' printed in this method.
        Call subXLSImprimeCelula((glfVlBimestre / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlPeriodo / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAtu / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlAnterior / glfMilhares), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAnt / glfMilhares), glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        'Pula uma linha na planilha do Excel e inicializa coluna A
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Número da ultima linha menos um.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 9)

        ' A new page starts if the page index changes within the next three rows.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        'Se mudou de página, imprime o cabeçalho da próxima página
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            'Pula para próxima página e imprime cabeçalho
            subXLSNovaPagina(glfLinhaXLS)
            ' The header is written on the new page before the reserve rows.
            ImprimeCabecalhoXLS()
        End If

        ' *******************************************************************
        '   RESERVA DE CONTINGENCIA (XVI)
        ' *******************************************************************

        glfVlPrevista = 0
        ' The accumulators are reset before the contingency reserve row.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        subXLSImprimeCelula("RESERVA DE CONTINGÊNCIA(XVI)", glfLinhaXLS, 1, "E", glfFonteXLS)
        ' The reserve row is a top-level row with its own values, not a header over subgroups.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        Do While (Not snfDespesa.EOF)
            ' Takes every record whose Nivel1 is 9, whatever its lower levels.
            If (snfDespesa("Nivel1").Value = 9) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Volta registro de snfDespesa para o primeiro
        If (Not snfDespesa.RecordCount = 0) Then
            ' The rewind is needed before the RPPS reserve scan.
            snfDespesa.MoveFirst()
        End If

        'Acumulando o total e valor não proc.
        glfVlTotalDespesaOrcada = glfVlTotalDespesaOrcada + glfVlPrevista
        ' The contingency reserve is added onto the running totals: 2900 + 50 gives 2950 for the
        ' budgeted column.
        glfVlTotalDespesaBimestre = glfVlTotalDespesaBimestre + glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlTotalDespesaPeriodo + glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlTotalDespesaAnterior + glfVlAnterior
        glfVlTotalNaoProcAtu = glfVlTotalNaoProcAtu + glfVlNaoProcAtu
        glfVlTotalNaoProcAnt = glfVlTotalNaoProcAnt + glfVlNaoProcAnt

        'Imprime os valores do cabeçalho
        Call subXLSImprimeCelula((glfVlPrevista / glfMilhares), glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' The row prints only the contingency reserve sums, in the usual column order.
        Call subXLSImprimeCelula((glfVlBimestre / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlPeriodo / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAtu / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlAnterior / glfMilhares), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAnt / glfMilhares), glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        'Pula uma linha na planilha do Excel e inicializa coluna A
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Número da ultima linha menos um.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 9)

        ' A new page starts if the page index changes within the next three rows.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        'Se mudou de página, imprime o cabeçalho da próxima página
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            'Pula para próxima página e imprime cabeçalho
            subXLSNovaPagina(glfLinhaXLS)
            ' The header is written on the new page before the RPPS reserve row.
            ImprimeCabecalhoXLS()
        End If


        ' *******************************************************************
        '   RESERVA DO RPPS (XVII)
        ' *******************************************************************

        glfVlPrevista = 0
        ' The accumulators are reset before the last row.
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        subXLSImprimeCelula("RESERVA DO RPPS(XVII)", glfLinhaXLS, 1, "E", glfFonteXLS)
        ' The RPPS reserve row uses the top-level layout like the contingency reserve.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        Do While (Not snfDespesa.EOF)
            ' Takes every record whose Nivel1 is 7.
            If (snfDespesa("Nivel1").Value = 7) Then
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                glfVlNaoProcAtu = glfVlNaoProcAtu + IIf(IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                glfVlNaoProcAnt = glfVlNaoProcAnt + IIf(IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
            End If

            'Pula para próximo registro em snfDespesa
            snfDespesa.MoveNext()
        Loop

        'Acumulando o total e valor não proc.
        glfVlTotalDespesaOrcada = glfVlTotalDespesaOrcada + glfVlPrevista
        ' No MoveFirst follows this scan, so snfDespesa is at EOF when the method returns and a
        ' later reader must reposition it first. After these additions the totals hold primary
        ' current + primary capital + contingency + RPPS, for example 2950 + 10 = 2960.
        glfVlTotalDespesaBimestre = glfVlTotalDespesaBimestre + glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlTotalDespesaPeriodo + glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlTotalDespesaAnterior + glfVlAnterior
        glfVlTotalNaoProcAtu = glfVlTotalNaoProcAtu + glfVlNaoProcAtu
        glfVlTotalNaoProcAnt = glfVlTotalNaoProcAnt + glfVlNaoProcAnt

        'Imprime os valores do cabeçalho
        Call subXLSImprimeCelula((glfVlPrevista / glfMilhares), glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' The row prints only the RPPS reserve sums, not the running totals.
        Call subXLSImprimeCelula((glfVlBimestre / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlPeriodo / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAtu / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlAnterior / glfMilhares), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfVlNaoProcAnt / glfMilhares), glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        'Pula uma linha na planilha do Excel e inicializa coluna A
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Número da ultima linha menos um.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 9)

        ' This is the same three-row look-ahead after the last row, so the sheet is already on a
        ' fresh page if the next rows would cross a page boundary.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        'Se mudou de página, imprime o cabeçalho da próxima página
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            'Pula para próxima página e imprime cabeçalho
            subXLSNovaPagina(glfLinhaXLS)
            ' The header for the next page is written here, before control returns to the caller.
            ImprimeCabecalhoXLS()
        End If

    End Sub

End Class
