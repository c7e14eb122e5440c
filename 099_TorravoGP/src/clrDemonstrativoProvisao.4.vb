' Prints the closing total block for one report level of a provision statement, as fixed
' 132-column text lines. The figures come from two parallel accumulator tables indexed by level:
' LocTabNiveis13 holds 13th-salary figures and LocTabNiveisFe holds vacation figures. Level 0 is
' labelled as the grand total and higher levels as lotação subtotals. Each table entry carries a
' record count (reglidos), a Valor array and scalar adjustment fields. Every line is composed in
' the shared buffer locLinha through supMontaLinha and emitted with ImprimeDetalhe. The method
' also reads and sets class-level paging flags and global page state along the way.
Imports GP.GPClass
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods

Partial Public Class clrDemonstrativoProvisao
    Inherits SUControlador

    ''' <summary>
    ''' Prints the totals for one level, in this order: a title line with the record count, then the
    ''' 13th-salary rows, then the vacation rows, then a dashed rule. Amount columns form three
    ''' groups of three, starting at columns 18/32/44, 57/71/83 and 96/109/121. Within a row, the
    ''' Valor indices follow one pattern. For example, the provision row uses 1, 2 and 23 in the
    ''' first group, 3, 4 and 24 in the second, and 5, 6 and 25 in the third. The payment, loss and
    ''' mútuo rows shift these indices consistently.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        ' Inside AndAlso, reglidos is coerced to Boolean, so any nonzero count passes, including a
        ' negative one. The later "> 0" test narrows printing to positive counts. However,
        ' locImprimeCabecalho at the end is still set whenever this outer test passes.
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao AndAlso LocTabNiveis13(Nivel).reglidos Then

            ' Only levels numbered up to nrNivelSaltoPagina request a page skip, and only when
            ' glbSaltouPagina shows no skip has already occurred. This line only raises
            ' locSaltarDePagina; the skip itself is not performed here.
            If Nivel <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            ' Once a level's totals are being printed, the pending-total flag is cleared, so it
            ' does not stay raised after this block.
            If locImprimeTotal Then locImprimeTotal = False
            If LocTabNiveis13(Nivel).reglidos > 0 Then
                ' Resets the shared buffer to 132 blanks. Each supMontaLinha call then places one
                ' field by text, width, alignment code and 1-based start column. Labels use the E
                ' code and amounts use the D code.
                locLinha = Space(132)

                ' In analytic mode, a row of "=" separates the detail lines from a lotação
                ' subtotal. The grand total (level 0) never gets this separator.
                If (dadosSelecaoFuncionario.inAnalitico AndAlso Nivel > 0) Then
                    ImprimeDetalhe(String6(132, "="))
                End If

                If (Nivel > 0) Then
                    ' The level name plus 16 dots is cut to 60 characters. The count written next
                    ' starts at column 57 with width 8, so it overlays columns 57–60 of this
                    ' field, and a long name loses its last characters to the count.
                    supMontaLinha(locLinha, Left("Total Lotação - " + LocTabNiveis13(Nivel).nome + String6(16, "."), 60), 60, "E", 1)
                Else
                    supMontaLinha(locLinha, Left("Total Geral - " + String6(16, "."), 60), 60, "E", 1)
                End If

                ' The record count is shown in parentheses with thousands grouping; for example, a
                ' count of 1234 is formatted with the "##,##0" mask before being wrapped in
                ' brackets.
                supMontaLinha(locLinha, "(" + Format6(LocTabNiveis13(Nivel).reglidos, "##,##0") + ")", 8, "D", 57)
                ImprimeDetalhe(locLinha)

                ' When exactly one line remains on the page, a blank line uses it up before the
                ' amount rows begin.
                If (glbLinhasRestantes = 1) Then
                    ImprimeDetalhe("")
                End If

                ' The 13th-salary provision row. Its trigger tests Valor(1) to Valor(6) plus
                ' valor3 and valor4, but the row prints Valor(1) to Valor(6) and Valor(23) to
                ' Valor(25). So valor3 and valor4 can cause the row to print without appearing in
                ' it, and a level with only Valor(23)–(25) nonzero gets no provision row.
                If (LocTabNiveis13(Nivel).Valor(1) <> 0 Or LocTabNiveis13(Nivel).Valor(2) <> 0 Or LocTabNiveis13(Nivel).Valor(3) <> 0 Or LocTabNiveis13(Nivel).Valor(4) <> 0 Or LocTabNiveis13(Nivel).Valor(5) <> 0 Or LocTabNiveis13(Nivel).Valor(6) <> 0 Or LocTabNiveis13(Nivel).valor3 <> 0 Or LocTabNiveis13(Nivel).valor4 <> 0) Then 'LINHA PROVISAO
                    ' The section label "13.Sal:" is placed only on this row, at column 1. It is
                    ' omitted when the provision row is skipped.
                    supMontaLinha(locLinha, "13.Sal:", 7, "E", 1)
                    supMontaLinha(locLinha, "Prov.13s:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(1), "######,##0.00"), 13, "D", 18)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(2), "###,##0.00"), 11, "D", 32)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(23), "###,##0.00"), 12, "D", 44)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(3), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(4), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(24), "###,##0.00"), 12, "D", 83)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(5), "#####,##0.00"), 12, "D", 96)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(6), "###,##0.00"), 11, "D", 109)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(25), "###,##0.00"), 12, "D", 121)
                    ImprimeDetalhe(locLinha)
                End If

                ' The payment row uses the same column layout with Valor(7) to Valor(12) and
                ' Valor(27) to Valor(29). It appears when any of Valor(7) to Valor(12) is nonzero.
                If (LocTabNiveis13(Nivel).Valor(7) <> 0 Or LocTabNiveis13(Nivel).Valor(8) <> 0 Or LocTabNiveis13(Nivel).Valor(9) <> 0 Or LocTabNiveis13(Nivel).Valor(10) <> 0 Or LocTabNiveis13(Nivel).Valor(11) <> 0 Or LocTabNiveis13(Nivel).Valor(12) <> 0) Then 'LINHA ADIANTAMENTO
                    supMontaLinha(locLinha, "Pgto 13s:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(7), "######,##0.00"), 13, "D", 18)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(8), "###,##0.00"), 11, "D", 32)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(27), "###,##0.00"), 12, "D", 44)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(9), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(10), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(28), "###,##0.00"), 12, "D", 83)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(11), "#####,##0.00"), 12, "D", 96)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(12), "###,##0.00"), 11, "D", 109)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(29), "###,##0.00"), 12, "D", 121)
                    ImprimeDetalhe(locLinha)
                End If

                ' The loss row uses Valor(13) to Valor(18) and Valor(30) to Valor(32), with the
                ' same trigger style as the payment row.
                If (LocTabNiveis13(Nivel).Valor(13) <> 0 Or LocTabNiveis13(Nivel).Valor(14) <> 0 Or LocTabNiveis13(Nivel).Valor(15) <> 0 Or LocTabNiveis13(Nivel).Valor(16) <> 0 Or LocTabNiveis13(Nivel).Valor(17) <> 0 Or LocTabNiveis13(Nivel).Valor(18) <> 0) Then 'LINHA PERDA
                    supMontaLinha(locLinha, "Perd.13s:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(13), "######,##0.00"), 13, "D", 18)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(14), "###,##0.00"), 11, "D", 32)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(30), "###,##0.00"), 12, "D", 44)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(15), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(16), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(31), "###,##0.00"), 12, "D", 83)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(17), "#####,##0.00"), 12, "D", 96)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(18), "###,##0.00"), 11, "D", 109)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(32), "###,##0.00"), 12, "D", 121)
                    ImprimeDetalhe(locLinha)
                End If

                ' The mútuo row fills only the middle group (Valor(21), Valor(22), Valor(26)). The
                ' first and third groups have no mútuo figures, so mútuo reduces only the
                ' middle-group balance.
                If (LocTabNiveis13(Nivel).Valor(21) <> 0 Or LocTabNiveis13(Nivel).Valor(22) <> 0) Then 'Mútuo de 13 salário
                    supMontaLinha(locLinha, "Mútuo13s:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(21), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(22), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(26), "###,##0.00"), 12, "D", 83)
                    ImprimeDetalhe(locLinha)
                End If

                ' The balance row is always printed, even when every figure is zero. Each
                ' middle-group column is provision minus (payment + loss + mútuo). For example,
                ' Valor(3)=1,000.00, Valor(9)=200.00, Valor(15)=50.00 and Valor(21)=100.00 give
                ' 650.00.
                supMontaLinha(locLinha, "SALDO =>:", 9, "E", 9)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(3) - (LocTabNiveis13(Nivel).Valor(9) + LocTabNiveis13(Nivel).Valor(15) + LocTabNiveis13(Nivel).Valor(21)), "######,##0.00"), 13, "D", 57)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(4) - (LocTabNiveis13(Nivel).Valor(10) + LocTabNiveis13(Nivel).Valor(16) + LocTabNiveis13(Nivel).Valor(22)), "###,##0.00"), 11, "D", 71)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(24) - (LocTabNiveis13(Nivel).Valor(28) + LocTabNiveis13(Nivel).Valor(31) + LocTabNiveis13(Nivel).Valor(26)), "###,##0.00"), 12, "D", 83)
                ImprimeDetalhe(locLinha)

                ' The adjustment row shows valor1, valor2 and valor5 in the middle group. These
                ' same three fields are added onto the balance in the total row below.
                If (LocTabNiveis13(Nivel).valor1 <> 0 Or LocTabNiveis13(Nivel).valor2 <> 0) Then 'LINHA AJUSTE
                    supMontaLinha(locLinha, "Ajuste  :", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).valor1, "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).valor2, "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).valor5, "###,##0.00"), 12, "D", 83)
                    ImprimeDetalhe(locLinha)
                End If

                ' The negative-adjustment row shows ValAnt, ValAtuFGTS and ValAtuPrev in the
                ' middle group. None of the three enters the total row that follows.
                If (LocTabNiveis13(Nivel).ValAnt <> 0 Or LocTabNiveis13(Nivel).ValAtuFGTS <> 0 Or LocTabNiveis13(Nivel).ValAtuPrev <> 0) Then 'LINHA Ajuste negativo
                    supMontaLinha(locLinha, "Ajust(-):", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).ValAnt, "#####,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).ValAtuFGTS, "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).ValAtuPrev, "###,##0.00"), 12, "D", 83)
                    ImprimeDetalhe(locLinha)
                End If

                ' Total row, first group: provision minus (payment + loss), with no mútuo term.
                ' Middle group: the balance above plus the adjustment fields. Continuing the
                ' example, a balance of 650.00 plus valor1 of 30.00 gives 680.00. The third group
                ' (columns 96/109/121) has no total.
                supMontaLinha(locLinha, " Total__________:", 17, "E", 1) 'LINHA TOTAL
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(1) - (LocTabNiveis13(Nivel).Valor(7) + LocTabNiveis13(Nivel).Valor(13)), "######,##0.00"), 13, "D", 18)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(2) - (LocTabNiveis13(Nivel).Valor(8) + LocTabNiveis13(Nivel).Valor(14)), "###,##0.00"), 11, "D", 32)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(23) - (LocTabNiveis13(Nivel).Valor(27) + LocTabNiveis13(Nivel).Valor(30)), "###,##0.00"), 12, "D", 44)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(3) - (LocTabNiveis13(Nivel).Valor(9) + LocTabNiveis13(Nivel).Valor(15) + LocTabNiveis13(Nivel).Valor(21)) + LocTabNiveis13(Nivel).valor1, "######,##0.00"), 13, "D", 57)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(4) - (LocTabNiveis13(Nivel).Valor(10) + LocTabNiveis13(Nivel).Valor(16) + LocTabNiveis13(Nivel).Valor(22)) + LocTabNiveis13(Nivel).valor2, "###,##0.00"), 11, "D", 71)
                supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(24) - (LocTabNiveis13(Nivel).Valor(28) + LocTabNiveis13(Nivel).Valor(31) + LocTabNiveis13(Nivel).Valor(26)) + LocTabNiveis13(Nivel).valor5, "###,##0.00"), 12, "D", 83)
                ImprimeDetalhe(locLinha)
                ' The advance totals appear only when Valor(19) or Valor(20) is positive, not
                ' merely nonzero. They go to columns 107 and 121, and their label starts at column
                ' 8 rather than column 1.
                If (LocTabNiveis13(Nivel).Valor(19) > 0 Or LocTabNiveis13(Nivel).Valor(20) > 0) Then
                    supMontaLinha(locLinha, " TOT.13ºSal Adto:", 17, "E", 8)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(19), "#####,##0.00"), 12, "D", 107)
                    supMontaLinha(locLinha, Format6(LocTabNiveis13(Nivel).Valor(20), "###,##0.00"), 10, "D", 121)
                    ImprimeDetalhe(locLinha)
                End If

                ImprimeDetalhe(locLinha)

                If (glbLinhasRestantes = 1) Then
                    ImprimeDetalhe("") 'LINHA BRANCO
                End If

                ' The vacation section mirrors the 13th-salary section. It reads LocTabNiveisFe
                ' with the same Valor indices, column positions and balance/total formulas. Only
                ' the labels and some row triggers differ.
                If (LocTabNiveisFe(Nivel).Valor(1) <> 0 Or LocTabNiveisFe(Nivel).Valor(2) <> 0 Or LocTabNiveisFe(Nivel).Valor(3) <> 0 Or LocTabNiveisFe(Nivel).Valor(4) <> 0 Or LocTabNiveisFe(Nivel).Valor(5) <> 0 Or LocTabNiveisFe(Nivel).Valor(6) <> 0 Or LocTabNiveisFe(Nivel).valor3 <> 0 Or LocTabNiveisFe(Nivel).valor4 <> 0) Then 'LINHA PROVISAO
                    ' "Férias:" marks the start of the vacation rows, and like the 13th-salary
                    ' label it appears only when the provision row prints.
                    supMontaLinha(locLinha, "Férias:", 7, "E", 1)
                    supMontaLinha(locLinha, "Prov.Fer:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(1), "######,##0.00"), 13, "D", 18)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(2), "###,##0.00"), 11, "D", 32)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(23), "###,##0.00"), 12, "D", 44)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(3), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(4), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(24), "###,##0.00"), 12, "D", 83)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(5), "#####,##0.00"), 12, "D", 96)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(6), "###,##0.00"), 11, "D", 109)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(25), "###,##0.00"), 12, "D", 121)
                    ImprimeDetalhe(locLinha)
                End If

                ' Unlike the 13th-salary payment row, this trigger tests only Valor(7), Valor(9)
                ' and Valor(11). The row still prints Valor(8), Valor(10), Valor(12) and Valor(27)
                ' to Valor(29).
                If (LocTabNiveisFe(Nivel).Valor(7) <> 0 Or LocTabNiveisFe(Nivel).Valor(9) <> 0 Or LocTabNiveisFe(Nivel).Valor(11) <> 0) Then 'LINHA ADTO.
                    supMontaLinha(locLinha, "Pgto Fer:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(7), "######,##0.00"), 13, "D", 18)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(8), "###,##0.00"), 11, "D", 32)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(27), "###,##0.00"), 12, "D", 44)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(9), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(10), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(28), "###,##0.00"), 12, "D", 83)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(11), "#####,##0.00"), 12, "D", 96)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(12), "###,##0.00"), 11, "D", 109)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(29), "###,##0.00"), 12, "D", 121)
                    ImprimeDetalhe(locLinha)
                End If

                ' This loss trigger tests Valor(13), Valor(15) and Valor(16). The row still prints
                ' all nine loss figures, including Valor(14), Valor(17), Valor(18) and Valor(30)
                ' to Valor(32).
                If (LocTabNiveisFe(Nivel).Valor(13) <> 0 Or LocTabNiveisFe(Nivel).Valor(15) <> 0 Or LocTabNiveisFe(Nivel).Valor(16) <> 0) Then 'LINHA PERDA    
                    supMontaLinha(locLinha, "Perd.Fer:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(13), "######,##0.00"), 13, "D", 18)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(14), "###,##0.00"), 11, "D", 32)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(30), "###,##0.00"), 12, "D", 44)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(15), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(16), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(31), "###,##0.00"), 12, "D", 83)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(17), "#####,##0.00"), 12, "D", 96)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(18), "###,##0.00"), 11, "D", 109)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(32), "###,##0.00"), 12, "D", 121)
                    ImprimeDetalhe(locLinha)
                End If

                ' The vacation mútuo row fills only the middle group, from Valor(21), Valor(22)
                ' and Valor(26).
                If (LocTabNiveisFe(Nivel).Valor(21) <> 0 Or LocTabNiveisFe(Nivel).Valor(22) <> 0) Then 'LINHA MÚTUO PROV.FÉRIAS
                    supMontaLinha(locLinha, "MútuoFer:", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(21), "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(22), "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(26), "###,##0.00"), 12, "D", 83)
                    ImprimeDetalhe(locLinha)
                End If

                ' Vacation balance uses the same formula as the 13th-salary balance: middle-group
                ' provision minus (payment + loss + mútuo). It is printed unconditionally.
                supMontaLinha(locLinha, "SALDO =>:", 9, "E", 9)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(3) - (LocTabNiveisFe(Nivel).Valor(9) + LocTabNiveisFe(Nivel).Valor(15) + LocTabNiveisFe(Nivel).Valor(21)), "######,##0.00"), 13, "D", 57)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(4) - (LocTabNiveisFe(Nivel).Valor(10) + LocTabNiveisFe(Nivel).Valor(16) + LocTabNiveisFe(Nivel).Valor(22)), "###,##0.00"), 11, "D", 71)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(24) - (LocTabNiveisFe(Nivel).Valor(28) + LocTabNiveisFe(Nivel).Valor(31) + LocTabNiveisFe(Nivel).Valor(26)), "###,##0.00"), 12, "D", 83)
                ImprimeDetalhe(locLinha)

                ' valor1, valor2 and valor5 are added into the vacation total row, just as in the
                ' 13th-salary section.
                If (LocTabNiveisFe(Nivel).valor1 <> 0 Or LocTabNiveisFe(Nivel).valor2 <> 0) Then 'LINHA OUTROS
                    supMontaLinha(locLinha, "Ajuste  :", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).valor1, "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).valor2, "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).valor5, "###,##0.00"), 12, "D", 83)
                    ImprimeDetalhe(locLinha)
                End If

                ' The second vacation adjustment row prints ValAnt, ValAtuFGTS and ValAtuPrev
                ' under the same "Ajuste  :" label as the row above. The 13th-salary section uses
                ' "Ajust(-):" for this row instead. These values are not part of the total.
                If (LocTabNiveisFe(Nivel).ValAnt <> 0 Or LocTabNiveisFe(Nivel).ValAtuFGTS <> 0 Or LocTabNiveisFe(Nivel).ValAtuPrev <> 0) Then
                    supMontaLinha(locLinha, "Ajuste  :", 9, "E", 9)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).ValAnt, "######,##0.00"), 13, "D", 57)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).ValAtuFGTS, "###,##0.00"), 11, "D", 71)
                    supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).ValAtuPrev, "###,##0.00"), 12, "D", 83)
                    ImprimeDetalhe(locLinha)
                End If

                ' Vacation total uses the same formulas as the 13th-salary total. There is no
                ' advance-totals line in this section.
                supMontaLinha(locLinha, " Total__________:", 17, "E", 1) 'LINHA TOTAL
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(1) - (LocTabNiveisFe(Nivel).Valor(7) + LocTabNiveisFe(Nivel).Valor(13)), "######,##0.00"), 13, "D", 18)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(2) - (LocTabNiveisFe(Nivel).Valor(8) + LocTabNiveisFe(Nivel).Valor(14)), "###,##0.00"), 11, "D", 32)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(23) - (LocTabNiveisFe(Nivel).Valor(27) + LocTabNiveisFe(Nivel).Valor(30)), "###,##0.00"), 12, "D", 44)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(3) - (LocTabNiveisFe(Nivel).Valor(9) + LocTabNiveisFe(Nivel).Valor(15) + LocTabNiveisFe(Nivel).Valor(21)) + LocTabNiveisFe(Nivel).valor1, "######,##0.00"), 13, "D", 57)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(4) - (LocTabNiveisFe(Nivel).Valor(10) + LocTabNiveisFe(Nivel).Valor(16) + LocTabNiveisFe(Nivel).Valor(22)) + LocTabNiveisFe(Nivel).valor2, "###,##0.00"), 11, "D", 71)
                supMontaLinha(locLinha, Format6(LocTabNiveisFe(Nivel).Valor(24) - (LocTabNiveisFe(Nivel).Valor(28) + LocTabNiveisFe(Nivel).Valor(31) + LocTabNiveisFe(Nivel).Valor(26)) + LocTabNiveisFe(Nivel).valor5, "###,##0.00"), 12, "D", 83)
                ImprimeDetalhe(locLinha)
                ' A full-width dashed rule closes the level block.
                locLinha = String6(132, "-")
                ImprimeDetalhe(locLinha)
            End If
            ' The header flag is raised whenever the level passed the outer test, even if reglidos
            ' was not positive and nothing was printed.
            locImprimeCabecalho = True
        End If
    End Sub

End Class 'FIM DA CLASSE
