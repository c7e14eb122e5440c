' Prints a budget-execution report that lists, for each government body, the revenue collected and
' the expenses committed and liquidated for the two-month period and for the year, the annual
' balance, and that balance as a percentage of all revenue in the report. ImprimeRelatorio reads
' the form's recordsets as it finds them: snpReceita and snpDespesa, the Câmara pair, the
' indirect-administration pair and the intra-entity pair. The only queries it runs itself are name
' lookups in EntidadeLRF. It first adds every annual revenue source into one denominator. It then
' prints a direct-administration block, whose shape depends on whether the movement year is after
' 2001, and merges each revenue/expense pair by entity code before printing subtotal, total and
' footer lines. When HTML output is on, the generated file is renamed through a temporary batch
' file, and any printer attribute changed at the start is written back at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary
Imports SULibrary.modIAFinanceiro
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modRotinas
Imports SULibrary.modSUCFGPRN
Imports SULibrary.modArray
Imports SULibrary.modSUTAB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmExecucaoOrcamentariaPoderLRFSP
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Builds every report line in a 200-character buffer with supMontaLinha and emits it with
    ''' supImprimeLinha. All amount lines share one column layout, so a new column must be placed at
    ''' the same position in every block. Running totals are kept in the lac* variables and printed
    ''' at the end.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        ' Denominator for every percentage column. It adds the direct annual revenue, every
        ' indirect row and every intra-entity row, so each row's percentage is that row's balance
        ' measured against the revenue of the whole report.
        Dim locSomaReceitaAno As Decimal

        Dim locReceitaBimestre As Decimal
        Dim locReceitaAno As Decimal
        Dim locDespesaEmpBimestre As Decimal
        Dim locDespesaEmpAno As Decimal

        Dim locDespesaLiqBimestre As Decimal
        Dim locDespesaLiqAno As Decimal
        Dim locSaldoOrcamentarioAno As Decimal
        ' Grand totals. Every printed row adds its six amounts and its balance here, whichever
        ' block the row came from, and the TOTAIS line prints them.
        Dim lacTotalReceitaBimestre As Decimal
        Dim lacTotalReceitaAno As Decimal
        Dim lacTotalDespEmpBimestre As Decimal
        Dim lacTotalDespEmpAno As Decimal
        Dim lacTotalDespLiqBimestre As Decimal
        Dim lacTotalDespLiqAno As Decimal
        Dim lacTotalSaldoOrcamentarioAno As Decimal
        Dim locReceitaAnoOrcamento As Decimal
        ' Snapshot of the grand totals taken right after the direct-administration row in the
        ' post-2001 layout. The SOMA ADMINISTRAÇÃO INDIRETA line subtracts it so that only
        ' indirect and intra-entity rows remain.
        Dim locSubTotalReceitaBimestre As Decimal
        Dim locSubTotalReceitaAno As Decimal
        Dim locSubTotalDespEmpBimestre As Decimal
        Dim locSubTotalDespEmpAno As Decimal
        Dim locSubTotalDespLiqBimestre As Decimal
        Dim locSubTotalDespLiqAno As Decimal
        Dim locSubTotalSaldoOrcamentarioAno As Decimal

        lacTotalReceitaBimestre = 0
        lacTotalReceitaAno = 0
        lacTotalDespEmpBimestre = 0
        lacTotalDespEmpAno = 0
        lacTotalDespLiqBimestre = 0
        lacTotalDespLiqAno = 0
        lacTotalSaldoOrcamentarioAno = 0
        locReceitaAnoOrcamento = 0
        locSubTotalReceitaBimestre = 0
        locSubTotalReceitaAno = 0
        locSubTotalDespEmpBimestre = 0
        locSubTotalDespEmpAno = 0
        locSubTotalDespLiqBimestre = 0
        locSubTotalDespLiqAno = 0
        locSubTotalSaldoOrcamentarioAno = 0

        ' Câmara revenue for the period in the layout for 2001 and earlier. The Prefeitura row
        ' subtracts it and locReceitaAnoOrcamento from the snpReceita figures, so the Câmara money
        ' is not counted twice.
        Dim locReceitaBimestreOrcamento As Decimal

        ' AQUI ACONTECE TUDO SOBRE IMPRESSÃO DO RELATÓRIO

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Stays 0 when this method reconfigures the printer, and becomes -1 when the printer is
        ' already wide enough. The final restore step reads it to decide whether the attribute
        ' must be written back.
        Dim locFormOrigem As Short

        locFormOrigem = 0

        ' ScaleMode 1 means twips, 1440 to the inch, so the 18000 test below asks whether the
        ' printable width is at least 12.5 inches.
        Impressora.ScaleMode = 1

        ' A printer this wide is used as it is. A narrower one has attribute 1 set to 2 on the
        ' default printer, and the last statement of the method sets it back to 1.
        If Impressora.ScaleWidth >= 18000 Then
            locFormOrigem = -1
        Else
            ' The default printer name is kept in locnmImpressoraPadrao because the final restore
            ' call writes the attribute back to that same printer. If either call fails, the
            ' method returns before any report is started.
            If Not supNomeImpressoraPadrao(locnmImpressoraPadrao) Then Exit Sub
            If Not supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 1, 2) Then Exit Sub
        End If

        If locGeraHTML Then
            ' The .REL name is built as "CP" plus the report code in three digits plus "000", so
            ' code 52 gives CP052000.REL. The HTML step later expects the matching CP052000.HTM.
            Call supParametrosConfiguracaoRelatorio("C", 0, "CP" & VB6Methods.Format6(loccdRelatorio, "000") & "000.REL", -1, 0, 1)
        End If

        ' Função genérica de inicialização do relatório
        If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")) AndAlso Not glbRelatorioCancelado Then

            ' This block runs only when supInicializaRelatorio succeeds and the run was not
            ' cancelled. The header string passes the state and city names and the two margins,
            ' each formatted as two digits, and appends "<SR>" only when ImprimeRodape is "N".
            ' Reading snpReceita here takes only its current row, and a Null or missing value
            ' counts as 0.
            If Not snpReceita.EOF Then
                locReceitaAno = If(IsNull(snpReceita("vlArrecadadoAno").Value), 0, snpReceita("vlArrecadadoAno").Value)
            Else
                locReceitaAno = 0
            End If
            ' Starts the denominator with the direct revenue. The two loops below then add every
            ' indirect and intra-entity row.
            locSomaReceitaAno = locReceitaAno

            ' PROTEGENDO CONTRA FUTUROS PROBLEMAS

            If locReceitaInd Then

                ' Walks all indirect revenue rows only to add their annual amounts. Nothing is
                ' printed in this pass.
                While Not snpReceitaInd.EOF

                    locReceitaAno = If(IsNull(snpReceitaInd("vlArrecadadoAno").Value), 0, snpReceitaInd("vlArrecadadoAno").Value)

                    locSomaReceitaAno = locSomaReceitaAno + locReceitaAno

                    snpReceitaInd.MoveNext()
                End While

                ' Rewinds to the first row, because the printing merge further down walks this
                ' recordset again from the start. Without it that loop would find EOF at once and
                ' print no indirect revenue.
                snpReceitaInd.MoveFirst()

            End If

            ' Clears the scratch value so that no leftover amount from the summing loops can reach
            ' a printed row.
            locReceitaAno = 0

            If locReceitaIndEntidade Then

                While Not snpReceitaIndEntidade.EOF

                    locReceitaAno = If(IsNull(snpReceitaIndEntidade("vlArrecadadoAno").Value), 0, snpReceitaIndEntidade("vlArrecadadoAno").Value)
                    locSomaReceitaAno = locSomaReceitaAno + locReceitaAno
                    snpReceitaIndEntidade.MoveNext()
                End While

                ' Rewinds for the same reason as the indirect pass: the intra-entity merge below
                ' reads this recordset again from its first row.
                snpReceitaIndEntidade.MoveFirst()

            End If

            locReceitaAno = 0

            ' A fresh line of 200 spaces is the canvas for each row. Every supMontaLinha call
            ' writes one field at a fixed column, and it is reset before each new row so that no
            ' earlier values show through.
            locLinha = VB6Methods.String6(200, " ")

            ' After a page break the exercise line, the "Valores expressos em R$" caption and the
            ' column header are printed before the first row.
            If glbSaltouPagina Then
                Call supMontaLinha(locLinha, locExercicio.Value, 40, "E", 44)
                Call supImprimeLinha(locLinha)
                Call supImprimeLinha(locLinha)
                locLinha = VB6Methods.String6(200, " ")
                Call supMontaLinha(locLinha, "Valores expressos em R$", 23, "E", 177)
                Call supImprimeLinha(locLinha)
                Call ImprimeCabecalho()
            End If

            locLinha = VB6Methods.String6(200, " ")

            'Aqui começam as receitas e despesas do PODER LEGISLATIVO MUNICIPAL SOMADOS AS da Administração Indireta

            'e imprimir o poder Legislativo

            If Year(glbDtMovimento) > 2001 Then

                ' Layout for years after 2001: one "ADMINISTRAÇÃO DIRETA*" row joins the Câmara
                ' and Prefeitura expenses, with revenue taken only from snpReceita. The asterisk
                ' refers to the "*Prefeitura e Câmara" footnote printed after the totals.
                Call supMontaLinha(locLinha, "ADMINISTRAÇÃO DIRETA* ", 40, "E")

                ' Câmara expenses are loaded first, and the snpDespesa amounts are then added on
                ' top. An empty recordset adds 0, so either side may be missing without stopping
                ' the row.
                If snpDespesaCamara.EOF Then
                    locDespesaEmpBimestre = 0
                    locDespesaEmpAno = 0
                    locDespesaLiqBimestre = 0
                    locDespesaLiqAno = 0
                Else
                    locDespesaEmpBimestre = If(IsNull(snpDespesaCamara("vlEmpenhadoBim").Value), 0, snpDespesaCamara("vlEmpenhadoBim").Value)

                    locDespesaEmpAno = If(IsNull(snpDespesaCamara("vlEmpenhadoAno").Value), 0, snpDespesaCamara("vlEmpenhadoAno").Value)

                    locDespesaLiqBimestre = If(IsNull(snpDespesaCamara("vlLiquidadoBim").Value), 0, snpDespesaCamara("vlLiquidadoBim").Value)

                    locDespesaLiqAno = If(IsNull(snpDespesaCamara("vlLiquidadoAno").Value), 0, snpDespesaCamara("vlLiquidadoAno").Value)

                End If

                If snpReceita.EOF Then
                    locReceitaBimestre = 0
                    locReceitaAno = 0
                Else
                    locReceitaBimestre = If(IsNull(snpReceita("vlArrecadadoBim").Value), 0, snpReceita("vlArrecadadoBim").Value)

                    locReceitaAno = If(IsNull(snpReceita("vlArrecadadoAno").Value), 0, snpReceita("vlArrecadadoAno").Value)
                End If


                'SOMANDO AS DESPESAS E RECEITAS da prefeitura

                If snpDespesa.EOF Then
                    ' Adding 0 keeps the Câmara values already loaded, which is what makes the
                    ' combined row work when the Prefeitura expense recordset is empty.
                    locDespesaEmpBimestre = locDespesaEmpBimestre + 0
                    locDespesaEmpAno = locDespesaEmpAno + 0
                    locDespesaLiqBimestre = locDespesaLiqBimestre + 0
                    locDespesaLiqAno = locDespesaLiqAno + 0
                Else
                    locDespesaEmpBimestre = locDespesaEmpBimestre + If(IsNull(snpDespesa("vlEmpenhadoBim").Value), 0, snpDespesa("vlEmpenhadoBim").Value)
                    locDespesaEmpAno = locDespesaEmpAno + If(IsNull(snpDespesa("vlEmpenhadoAno").Value), 0, snpDespesa("vlEmpenhadoAno").Value)
                    locDespesaLiqBimestre = locDespesaLiqBimestre + If(IsNull(snpDespesa("vlLiquidadoBim").Value), 0, snpDespesa("vlLiquidadoBim").Value)
                    locDespesaLiqAno = locDespesaLiqAno + If(IsNull(snpDespesa("vlLiquidadoAno").Value), 0, snpDespesa("vlLiquidadoAno").Value)

                End If

                ' Every amount is formatted with thousands separators and two decimals and placed
                ' 19 wide in the "D" mode. The columns are period revenue at 43, annual revenue at
                ' 63, committed expense at 84 and 104, liquidated expense at 125 and 145, and the
                ' balance at 167. All blocks reuse these columns.
                Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                'saldo orçamentário do ano
                locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                ' The balance subtracts the annual committed expense, not the liquidated one. For
                ' example, revenue of 1,000.00 with 750.00 committed prints 250.00, whatever
                ' amount has been liquidated.
                Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                'porcentagem
                'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                If locSomaReceitaAno = 0 Then
                    ' The zero case is printed as "0.00" in a 6-wide field at column 194, which
                    ' ends at the same right edge as the 11-wide field at 189 used otherwise.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                Else
                    ' Percentage = balance / report-wide revenue * 100. A balance of 250 against a
                    ' locSomaReceitaAno of 1,000 gives 25.00. Right() keeps at most the last 11
                    ' characters of the formatted text, so it fits the field at column 189.
                    Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                End If

                ' The direct row is added to the grand totals like any other row. The snapshot
                ' below is what later separates it out again.
                lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno


                ' Because the lac* totals were all zero before this row, the snapshot equals the
                ' direct row itself. For example, if it shows 1,000.00 revenue and the indirect
                ' rows add 500.00, SOMA ADMINISTRAÇÃO INDIRETA prints 1,500.00 − 1,000.00 =
                ' 500.00.
                locSubTotalReceitaBimestre = lacTotalReceitaBimestre
                locSubTotalReceitaAno = lacTotalReceitaAno
                locSubTotalDespEmpBimestre = lacTotalDespEmpBimestre
                locSubTotalDespEmpAno = lacTotalDespEmpAno
                locSubTotalDespLiqBimestre = lacTotalDespLiqBimestre
                locSubTotalDespLiqAno = lacTotalDespLiqAno
                locSubTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno

                Call supImprimeLinha(locLinha)
                locLinha = VB6Methods.String6(200, " ")

                'imprimindo ADMINISTRAÇÃO INDIRETA
                Call supMontaLinha(locLinha, "ADMINISTRAÇÃO INDIRETA", 40, "E")
                ' Only a caption line for the indirect block. The entity rows that follow are
                ' indented at column 2 in this layout.
                Call supImprimeLinha(locLinha)

            Else

                'imprimir só o legislativo da câmara municipal
                Call supMontaLinha(locLinha, "Câmara Municipal ", 40, "E")

                ' Layout for 2001 and earlier: separate Câmara and Prefeitura rows, and no
                ' ADMINISTRAÇÃO DIRETA/INDIRETA captions, subtotal line or footnote. The Câmara
                ' revenue is read from snpReceitaCamara and kept for the subtraction in the
                ' Prefeitura row.
                If snpReceitaCamara.EOF Then
                    locReceitaBimestreOrcamento = 0
                    locReceitaAnoOrcamento = 0
                Else
                    locReceitaBimestreOrcamento = If(IsNull(snpReceitaCamara("vlArrecadadoBim").Value), 0, snpReceitaCamara("vlArrecadadoBim").Value)
                    locReceitaAnoOrcamento = If(IsNull(snpReceitaCamara("vlArrecadadoAno").Value), 0, snpReceitaCamara("vlArrecadadoAno").Value)
                End If

                ' The Câmara revenue is copied into the row variables, while the *Orcamento copies
                ' stay untouched until the Prefeitura row uses them.
                locReceitaBimestre = locReceitaBimestreOrcamento
                locReceitaAno = locReceitaAnoOrcamento

                ' The Câmara expenses replace any earlier values here rather than adding to them,
                ' so this row shows the Câmara amounts only.
                If snpDespesaCamara.EOF Then
                    locDespesaEmpBimestre = 0
                    locDespesaEmpAno = 0
                    locDespesaLiqBimestre = 0
                    locDespesaLiqAno = 0
                Else
                    locDespesaEmpBimestre = If(IsNull(snpDespesaCamara("vlEmpenhadoBim").Value), 0, snpDespesaCamara("vlEmpenhadoBim").Value)
                    locDespesaEmpAno = If(IsNull(snpDespesaCamara("vlEmpenhadoAno").Value), 0, snpDespesaCamara("vlEmpenhadoAno").Value)
                    locDespesaLiqBimestre = If(IsNull(snpDespesaCamara("vlLiquidadoBim").Value), 0, snpDespesaCamara("vlLiquidadoBim").Value)
                    locDespesaLiqAno = If(IsNull(snpDespesaCamara("vlLiquidadoAno").Value), 0, snpDespesaCamara("vlLiquidadoAno").Value)
                End If

                Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                'saldo orçamentário do ano
                locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                'porcentagem
                'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                If locSomaReceitaAno = 0 Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                Else
                    Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                End If

                lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                ' The Câmara row is emitted before the buffer is reset for the Prefeitura row, and
                ' its amounts are already in the grand totals.
                Call supImprimeLinha(locLinha)

                'imprimindo a prefeitura do município

                locLinha = VB6Methods.String6(200, " ")

                ' The Prefeitura revenue is snpReceita minus the Câmara revenue. Its expenses come
                ' from snpDespesa as they are, with no subtraction.
                Call supMontaLinha(locLinha, "Prefeitura Municipal ", 40, "E")

                If snpReceita.EOF Then
                    locReceitaBimestre = 0
                    locReceitaAno = 0
                Else
                    locReceitaBimestre = If(IsNull(snpReceita("vlArrecadadoBim").Value), 0, snpReceita("vlArrecadadoBim").Value)
                    locReceitaAno = If(IsNull(snpReceita("vlArrecadadoAno").Value), 0, snpReceita("vlArrecadadoAno").Value)
                End If

                'subtraíndo a câmara da prefeitura porque já foi impressa acima
                locReceitaBimestre = locReceitaBimestre - locReceitaBimestreOrcamento
                ' Example: snpReceita annual 1,000.00 and Câmara annual 50.00 leave 950.00 on this
                ' row. The two rows then add back to 1,000.00 in the totals, matching what went
                ' into locSomaReceitaAno.
                locReceitaAno = locReceitaAno - locReceitaAnoOrcamento

                ' An empty expense recordset prints zeros for the Prefeitura, because these
                ' assignments overwrite the Câmara values left in the variables.
                If snpDespesa.EOF Then
                    locDespesaEmpBimestre = 0
                    locDespesaEmpAno = 0
                    locDespesaLiqBimestre = 0
                    locDespesaLiqAno = 0
                Else
                    locDespesaEmpBimestre = If(IsNull(snpDespesa("vlEmpenhadoBim").Value), 0, snpDespesa("vlEmpenhadoBim").Value)
                    locDespesaEmpAno = If(IsNull(snpDespesa("vlEmpenhadoAno").Value), 0, snpDespesa("vlEmpenhadoAno").Value)
                    locDespesaLiqBimestre = If(IsNull(snpDespesa("vlLiquidadoBim").Value), 0, snpDespesa("vlLiquidadoBim").Value)
                    locDespesaLiqAno = If(IsNull(snpDespesa("vlLiquidadoAno").Value), 0, snpDespesa("vlLiquidadoAno").Value)
                End If

                Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                'saldo orçamentário do ano
                locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                'porcentagem
                'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                If locSomaReceitaAno = 0 Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                Else
                    Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                End If

                lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                Call supImprimeLinha(locLinha)

            End If

            'ADMINISTRACAO INDIRETA

            If locReceitaInd Then
                ' Indirect revenue and expense rows are merged like a sorted join on the Entidade
                ' code. The comparisons below assume both recordsets are in ascending code order,
                ' and each pass prints exactly one row and advances one or both cursors.
                While Not snpReceitaInd.EOF

                    ' A cancel request stops the merge here. The leftover-expense loop and the
                    ' rest of the report still run afterwards.
                    If glbRelatorioCancelado Then Exit While

                    locLinha = VB6Methods.String6(200, " ")

                    ' The flag is cleared at the bottom of the loop once the expense side reaches
                    ' EOF. After that, only the revenue-only branch runs, so no fields are read
                    ' from an exhausted expense recordset.
                    If locDespesaInd Then

                        'IMPRIMINDO AS RECEITAS E DESPESAS JUNTAS DAS AUTARQUIAS E FUNDAÇÕES

                        If snpReceitaInd("Entidade").Value = snpDespesaInd("Entidade").Value Then


                            ' After 2001 the name comes from funBuscaUG, cut to 40 characters and
                            ' placed at column 2. Earlier years look it up in EntidadeLRF by code.
                            ' The same choice is repeated in every indirect branch below.
                            If Year(glbDtMovimento) > 2001 Then
                                Call supMontaLinha(locLinha, VB.Left(funBuscaUG(snpReceitaInd("Entidade").Value, False, ""), 40), 40, "E", 2)
                            Else
                                ' The code is joined into the SQL text without quotes, so it is
                                ' used as a numeric key.
                                glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpReceitaInd("Entidade").Value
                                ' If the lookup cannot be opened, the whole method returns,
                                ' leaving the rest of the report unprinted and skipping the
                                ' printer restore at the end.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                                ' With no matching entity the name column stays blank, but the
                                ' amounts are still printed.
                                If Not snpEntidade.EOF Then
                                    Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                                End If

                                ' The lookup recordset is closed on every pass because the next
                                ' branch or row reopens snpEntidade with a new query.
                                snpEntidade.Close()
                            End If


                            locReceitaBimestre = If(IsNull(snpReceitaInd("vlArrecadadoBim").Value), 0, snpReceitaInd("vlArrecadadoBim").Value)

                            locReceitaAno = If(IsNull(snpReceitaInd("vlArrecadadoAno").Value), 0, snpReceitaInd("vlArrecadadoAno").Value)

                            locDespesaEmpBimestre = If(IsNull(snpDespesaInd("vlEmpenhadoBim").Value), 0, snpDespesaInd("vlEmpenhadoBim").Value)

                            locDespesaEmpAno = If(IsNull(snpDespesaInd("vlEmpenhadoAno").Value), 0, snpDespesaInd("vlEmpenhadoAno").Value)

                            locDespesaLiqBimestre = If(IsNull(snpDespesaInd("vlLiquidadoBim").Value), 0, snpDespesaInd("vlLiquidadoBim").Value)

                            locDespesaLiqAno = If(IsNull(snpDespesaInd("vlLiquidadoAno").Value), 0, snpDespesaInd("vlLiquidadoAno").Value)

                            ' Matching codes consume one row from each side, so revenue and
                            ' expense for that entity share a single printed line.
                            snpReceitaInd.MoveNext()
                            snpDespesaInd.MoveNext()

                        Else
                            ' A revenue code lower than the current expense code means that entity
                            ' has no expenses, so it gets a revenue-only row and only the revenue
                            ' cursor moves.
                            If snpReceitaInd("Entidade").Value < snpDespesaInd("Entidade").Value Then

                                If Year(glbDtMovimento) > 2001 Then
                                    Call supMontaLinha(locLinha, VB.Left(funBuscaUG(snpReceitaInd("Entidade").Value, False, ""), 40), 40, "E", 2)
                                Else
                                    glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpReceitaInd("Entidade").Value
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                                    If Not snpEntidade.EOF Then
                                        Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                                    End If

                                    snpEntidade.Close()
                                End If


                                locReceitaBimestre = If(IsNull(snpReceitaInd("vlArrecadadoBim").Value), 0, snpReceitaInd("vlArrecadadoBim").Value)

                                locReceitaAno = If(IsNull(snpReceitaInd("vlArrecadadoAno").Value), 0, snpReceitaInd("vlArrecadadoAno").Value)


                                ' The expense columns print as zeros for a revenue-only entity,
                                ' and the balance becomes the full annual revenue.
                                locDespesaEmpBimestre = 0

                                locDespesaEmpAno = 0

                                locDespesaLiqBimestre = 0

                                locDespesaLiqAno = 0

                                snpReceitaInd.MoveNext()

                            Else

                                ' A higher revenue code means the expense entity has no revenue
                                ' row. It is printed with zero revenue, and only the expense
                                ' cursor moves, so the same revenue row is compared again on the
                                ' next pass.
                                If snpReceitaInd("Entidade").Value > snpDespesaInd("Entidade").Value Then

                                    If Year(glbDtMovimento) > 2001 Then
                                        Call supMontaLinha(locLinha, VB.Left(funBuscaUG(snpDespesaInd("Entidade").Value, False, ""), 40), 40, "E", 2)
                                    Else
                                        glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpDespesaInd("Entidade").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                                        If Not snpEntidade.EOF Then
                                            Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                                        End If

                                        snpEntidade.Close()
                                    End If

                                    locReceitaBimestre = 0

                                    locReceitaAno = 0

                                    locDespesaEmpBimestre = If(IsNull(snpDespesaInd("vlEmpenhadoBim").Value), 0, snpDespesaInd("vlEmpenhadoBim").Value)

                                    locDespesaEmpAno = If(IsNull(snpDespesaInd("vlEmpenhadoAno").Value), 0, snpDespesaInd("vlEmpenhadoAno").Value)

                                    locDespesaLiqBimestre = If(IsNull(snpDespesaInd("vlLiquidadoBim").Value), 0, snpDespesaInd("vlLiquidadoBim").Value)

                                    locDespesaLiqAno = If(IsNull(snpDespesaInd("vlLiquidadoAno").Value), 0, snpDespesaInd("vlLiquidadoAno").Value)

                                    ' Example: revenue codes [1, 3] and expense codes [1, 2, 4]
                                    ' print 1 (both), then 2 (expense only), then 3 (revenue
                                    ' only). Code 4 is left for the leftover loop after the
                                    ' revenue side ends.
                                    snpDespesaInd.MoveNext()

                                End If
                            End If
                        End If

                    Else

                        ' IMPRIMINDO SOMENTE AS RECEITAS
                        If Year(glbDtMovimento) > 2001 Then
                            ' Reached when there are no indirect expenses at all, or after the
                            ' expense side has run out. Each remaining revenue row is printed
                            ' alone with zero expenses.
                            Call supMontaLinha(locLinha, VB.Left(funBuscaUG(snpReceitaInd("Entidade").Value, False, ""), 40), 40, "E", 2)
                        Else
                            glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpReceitaInd("Entidade").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                            If Not snpEntidade.EOF Then
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                            End If

                            snpEntidade.Close()
                        End If

                        locReceitaBimestre = If(IsNull(snpReceitaInd("vlArrecadadoBim").Value), 0, snpReceitaInd("vlArrecadadoBim").Value)

                        locReceitaAno = If(IsNull(snpReceitaInd("vlArrecadadoAno").Value), 0, snpReceitaInd("vlArrecadadoAno").Value)

                        locDespesaEmpBimestre = 0

                        locDespesaEmpAno = 0

                        locDespesaLiqBimestre = 0

                        locDespesaLiqAno = 0

                        snpReceitaInd.MoveNext()

                    End If

                    ' All merge branches fall through to the same formatting, so a single block
                    ' prints whichever values the branch loaded.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                    'saldo orçamentário do ano
                    locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                    ' A row with expenses only gets a negative balance equal to its annual
                    ' committed amount.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                    'porcentagem
                    'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                    If locSomaReceitaAno = 0 Then
                        Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                    Else
                        ' The row's balance is divided by the report-wide locSomaReceitaAno, not
                        ' by its own revenue. This keeps rows with zero revenue from dividing by
                        ' zero and lets the row percentages add up to the TOTAIS percentage.
                        Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                    End If

                    lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                    lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                    lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                    lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                    lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                    lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                    lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                    ' The line is emitted before the EOF check below, so the last matched row is
                    ' printed before the flag changes.
                    Call supImprimeLinha(locLinha)

                    ' Clearing the flag, rather than testing EOF each time, switches the rest of
                    ' the merge into the revenue-only branch.
                    If snpDespesaInd.EOF Then
                        locDespesaInd = 0
                    End If
                End While

                ' Still set only if expense rows remain after every revenue row was used. They are
                ' printed here with zero revenue.
                If locDespesaInd Then

                    'IMPRIMINDO O RESTO DAS DESPESAS DAS DOS OUTROS ENTES

                    While Not snpDespesaInd.EOF

                        ' The steps are the same as the expense-only branch of the merge, but this
                        ' loop has no cancel check and ends only at EOF.
                        locLinha = VB6Methods.String6(200, " ")

                        If Year(glbDtMovimento) > 2001 Then
                            Call supMontaLinha(locLinha, VB.Left(funBuscaUG(snpDespesaInd("Entidade").Value, False, ""), 40), 40, "E", 2)
                        Else
                            glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpDespesaInd("Entidade").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                            If Not snpEntidade.EOF Then
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                            End If

                            snpEntidade.Close()
                        End If

                        locReceitaBimestre = 0

                        locReceitaAno = 0

                        locDespesaEmpBimestre = If(IsNull(snpDespesaInd("vlEmpenhadoBim").Value), 0, snpDespesaInd("vlEmpenhadoBim").Value)

                        locDespesaEmpAno = If(IsNull(snpDespesaInd("vlEmpenhadoAno").Value), 0, snpDespesaInd("vlEmpenhadoAno").Value)

                        locDespesaLiqBimestre = If(IsNull(snpDespesaInd("vlLiquidadoBim").Value), 0, snpDespesaInd("vlLiquidadoBim").Value)

                        locDespesaLiqAno = If(IsNull(snpDespesaInd("vlLiquidadoAno").Value), 0, snpDespesaInd("vlLiquidadoAno").Value)

                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                        'saldo orçamentário do ano
                        locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                        'porcentagem
                        'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                        If locSomaReceitaAno = 0 Then
                            Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                        Else
                            Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                        End If


                        lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                        lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                        lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                        lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                        lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                        lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                        lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                        Call supImprimeLinha(locLinha)
                        ' The cursor moves after the line is printed. Without this step the loop
                        ' would repeat the same entity forever.
                        snpDespesaInd.MoveNext()
                    End While

                End If
            Else
                ' With no indirect revenue at all, every indirect expense row is printed on its
                ' own with zero revenue.
                If locDespesaInd Then

                    'SE NÃO HOUVER RECEITA E TIVER REGISTRO DE DESPESA DE ADMINISTRACAO INDIRETA
                    While Not snpDespesaInd.EOF
                        ' Reset per row, as in the merge, so that a blank name from a failed
                        ' lookup does not show the previous entity's name.
                        locLinha = VB6Methods.String6(200, " ")

                        If Year(glbDtMovimento) > 2001 Then
                            Call supMontaLinha(locLinha, VB.Left(funBuscaUG(snpDespesaInd("Entidade").Value, False, ""), 40), 40, "E", 2)
                        Else
                            glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpDespesaInd("Entidade").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                            If Not snpEntidade.EOF Then
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                            End If

                            snpEntidade.Close()
                        End If

                        locReceitaBimestre = 0

                        locReceitaAno = 0

                        locDespesaEmpBimestre = If(IsNull(snpDespesaInd("vlEmpenhadoBim").Value), 0, snpDespesaInd("vlEmpenhadoBim").Value)

                        locDespesaEmpAno = If(IsNull(snpDespesaInd("vlEmpenhadoAno").Value), 0, snpDespesaInd("vlEmpenhadoAno").Value)

                        locDespesaLiqBimestre = If(IsNull(snpDespesaInd("vlLiquidadoBim").Value), 0, snpDespesaInd("vlLiquidadoBim").Value)

                        locDespesaLiqAno = If(IsNull(snpDespesaInd("vlLiquidadoAno").Value), 0, snpDespesaInd("vlLiquidadoAno").Value)

                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                        'saldo orçamentário do ano
                        locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                        'porcentagem
                        'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                        If locSomaReceitaAno = 0 Then
                            Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                        Else
                            Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                        End If

                        lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                        lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                        lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                        lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                        lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                        lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                        lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                        Call supImprimeLinha(locLinha)
                        ' This is the only advance in the loop, and it ends the loop at EOF.
                        snpDespesaInd.MoveNext()
                    End While
                End If
            End If

            'IMPRIMINDO AS RECEITAS E DESPESAS INTRA-ENTIDADES

            If locReceitaIndEntidade Then
                ' The intra-entity pair is merged the same way as the indirect pair: ascending
                ' codes, one printed row per pass, and the flag cleared when the expense side runs
                ' out.
                While Not snpReceitaIndEntidade.EOF

                    ' Cancelling stops this merge too, but the totals and final steps still run
                    ' with whatever was accumulated.
                    If glbRelatorioCancelado Then Exit While

                    locLinha = VB6Methods.String6(200, " ")

                    If locDespesaIndEntidade Then


                        ' Unlike the indirect block, names here always come from EntidadeLRF,
                        ' whatever the year. The year only decides whether the name is indented at
                        ' column 2.
                        If snpReceitaIndEntidade("Entidade").Value = snpDespesaIndEntidade("Entidade").Value Then

                            glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpReceitaIndEntidade("Entidade").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                            If Not snpEntidade.EOF Then
                                If Year(glbDtMovimento) > 2001 Then
                                    Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E", 2)
                                Else
                                    Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                                End If
                            End If

                            snpEntidade.Close()


                            locReceitaBimestre = If(IsNull(snpReceitaIndEntidade("vlArrecadadoBim").Value), 0, snpReceitaIndEntidade("vlArrecadadoBim").Value)

                            locReceitaAno = If(IsNull(snpReceitaIndEntidade("vlArrecadadoAno").Value), 0, snpReceitaIndEntidade("vlArrecadadoAno").Value)

                            locDespesaEmpBimestre = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoBim").Value), 0, snpDespesaIndEntidade("vlEmpenhadoBim").Value)

                            locDespesaEmpAno = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoAno").Value), 0, snpDespesaIndEntidade("vlEmpenhadoAno").Value)

                            locDespesaLiqBimestre = If(IsNull(snpDespesaIndEntidade("vlLiquidadoBim").Value), 0, snpDespesaIndEntidade("vlLiquidadoBim").Value)

                            locDespesaLiqAno = If(IsNull(snpDespesaIndEntidade("vlLiquidadoAno").Value), 0, snpDespesaIndEntidade("vlLiquidadoAno").Value)

                            snpReceitaIndEntidade.MoveNext()
                            snpDespesaIndEntidade.MoveNext()
                        Else
                            ' A lower revenue code prints a revenue-only intra-entity row and
                            ' moves only the revenue cursor.
                            If snpReceitaIndEntidade("Entidade").Value < snpDespesaIndEntidade("Entidade").Value Then

                                glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpReceitaIndEntidade("Entidade").Value
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                                If Not snpEntidade.EOF Then
                                    If Year(glbDtMovimento) > 2001 Then
                                        Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E", 2)
                                    Else
                                        Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                                    End If
                                End If

                                snpEntidade.Close()

                                locReceitaBimestre = If(IsNull(snpReceitaIndEntidade("vlArrecadadoBim").Value), 0, snpReceitaIndEntidade("vlArrecadadoBim").Value)

                                locReceitaAno = If(IsNull(snpReceitaIndEntidade("vlArrecadadoAno").Value), 0, snpReceitaIndEntidade("vlArrecadadoAno").Value)

                                locDespesaEmpBimestre = 0

                                locDespesaEmpAno = 0

                                locDespesaLiqBimestre = 0

                                locDespesaLiqAno = 0

                                snpReceitaIndEntidade.MoveNext()
                            Else
                                ' A higher revenue code prints the pending expense entity with
                                ' zero revenue and keeps the revenue row for the next comparison.
                                If snpReceitaIndEntidade("Entidade").Value > snpDespesaIndEntidade("Entidade").Value Then

                                    glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpDespesaIndEntidade("Entidade").Value
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                                    If Not snpEntidade.EOF Then
                                        If Year(glbDtMovimento) > 2001 Then
                                            Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E", 2)
                                        Else
                                            Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                                        End If

                                    End If

                                    snpEntidade.Close()

                                    locReceitaBimestre = 0

                                    locReceitaAno = 0

                                    locDespesaEmpBimestre = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoBim").Value), 0, snpDespesaIndEntidade("vlEmpenhadoBim").Value)

                                    locDespesaEmpAno = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoAno").Value), 0, snpDespesaIndEntidade("vlEmpenhadoAno").Value)

                                    locDespesaLiqBimestre = If(IsNull(snpDespesaIndEntidade("vlLiquidadoBim").Value), 0, snpDespesaIndEntidade("vlLiquidadoBim").Value)

                                    locDespesaLiqAno = If(IsNull(snpDespesaIndEntidade("vlLiquidadoAno").Value), 0, snpDespesaIndEntidade("vlLiquidadoAno").Value)

                                    snpDespesaIndEntidade.MoveNext()

                                End If
                            End If
                        End If

                    Else

                        ' IMPRIMINDO SOMENTE AS RECEITAS intraentidades

                        glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpReceitaIndEntidade("Entidade").Value
                        ' A failed lookup returns from the method here as well, so a partial
                        ' report can be left without totals.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                        If Not snpEntidade.EOF Then
                            If Year(glbDtMovimento) > 2001 Then
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E", 2)
                            Else
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                            End If
                        End If

                        snpEntidade.Close()

                        locReceitaBimestre = If(IsNull(snpReceitaIndEntidade("vlArrecadadoBim").Value), 0, snpReceitaIndEntidade("vlArrecadadoBim").Value)

                        locReceitaAno = If(IsNull(snpReceitaIndEntidade("vlArrecadadoAno").Value), 0, snpReceitaIndEntidade("vlArrecadadoAno").Value)

                        locDespesaEmpBimestre = 0

                        locDespesaEmpAno = 0

                        locDespesaLiqBimestre = 0

                        locDespesaLiqAno = 0

                        snpReceitaIndEntidade.MoveNext()

                    End If

                    ' The same column layout as the other blocks, so intra-entity rows line up
                    ' under the indirect ones.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                    'saldo orçamentário do ano
                    locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                    'porcentagem
                    'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                    If locSomaReceitaAno = 0 Then
                        Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                    Else
                        Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                    End If

                    lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                    lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                    lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                    lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                    lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                    lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                    lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                    Call supImprimeLinha(locLinha)

                    ' Once the expense side is exhausted, every later pass takes the revenue-only
                    ' branch.
                    If snpDespesaIndEntidade.EOF Then
                        locDespesaIndEntidade = 0
                    End If

                End While

                ' Any intra-entity expense rows that still remain are printed here after all
                ' revenue rows.
                If locDespesaIndEntidade Then

                    'IMPRIMINDO AS DESPESAS INTRA-ENTIDADES

                    While Not snpDespesaIndEntidade.EOF
                        locLinha = VB6Methods.String6(200, " ")

                        ' One EntidadeLRF query runs for each remaining expense row.
                        glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpDespesaIndEntidade("Entidade").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                        If Not snpEntidade.EOF Then
                            If Year(glbDtMovimento) > 2001 Then
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E", 2)
                            Else
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                            End If
                        End If

                        snpEntidade.Close()

                        locReceitaBimestre = 0

                        locReceitaAno = 0

                        locDespesaEmpBimestre = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoBim").Value), 0, snpDespesaIndEntidade("vlEmpenhadoBim").Value)

                        locDespesaEmpAno = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoAno").Value), 0, snpDespesaIndEntidade("vlEmpenhadoAno").Value)

                        locDespesaLiqBimestre = If(IsNull(snpDespesaIndEntidade("vlLiquidadoBim").Value), 0, snpDespesaIndEntidade("vlLiquidadoBim").Value)

                        locDespesaLiqAno = If(IsNull(snpDespesaIndEntidade("vlLiquidadoAno").Value), 0, snpDespesaIndEntidade("vlLiquidadoAno").Value)

                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                        'saldo orçamentário do ano
                        locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                        'porcentagem
                        'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                        If locSomaReceitaAno = 0 Then
                            Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                        Else
                            Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                        End If

                        lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                        lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                        lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                        lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                        lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                        lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                        lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                        Call supImprimeLinha(locLinha)
                        snpDespesaIndEntidade.MoveNext()
                    End While

                End If

            Else

                'IMPRIMINDO AS RECEITAS E DESPESAS INTRA-ENTIDADES

                If locDespesaIndEntidade Then

                    'IMPRIMINDO AS DESPESAS INTRA-ENTIDADES, NÃO HAVENDO RECEITAS

                    While Not snpDespesaIndEntidade.EOF

                        ' Reached when there is no intra-entity revenue at all, so every expense
                        ' row is printed with zero revenue and a negative balance.
                        locLinha = VB6Methods.String6(200, " ")

                        glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpDespesaIndEntidade("Entidade").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade) Then Exit Sub

                        If Not snpEntidade.EOF Then
                            If Year(glbDtMovimento) > 2001 Then
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E", 2)
                            Else
                                Call supMontaLinha(locLinha, VB.Left(snpEntidade("nmEntidade").Value, 40), 40, "E")
                            End If
                        End If

                        snpEntidade.Close()

                        locReceitaBimestre = 0

                        locReceitaAno = 0

                        locDespesaEmpBimestre = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoBim").Value), 0, snpDespesaIndEntidade("vlEmpenhadoBim").Value)

                        locDespesaEmpAno = If(IsNull(snpDespesaIndEntidade("vlEmpenhadoAno").Value), 0, snpDespesaIndEntidade("vlEmpenhadoAno").Value)

                        locDespesaLiqBimestre = If(IsNull(snpDespesaIndEntidade("vlLiquidadoBim").Value), 0, snpDespesaIndEntidade("vlLiquidadoBim").Value)

                        locDespesaLiqAno = If(IsNull(snpDespesaIndEntidade("vlLiquidadoAno").Value), 0, snpDespesaIndEntidade("vlLiquidadoAno").Value)

                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaEmpAno, "####,###,###,##0.00"), 19, "D", 104)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locDespesaLiqAno, "####,###,###,##0.00"), 19, "D", 145)

                        'saldo orçamentário do ano
                        locSaldoOrcamentarioAno = locReceitaAno - locDespesaEmpAno
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                        'porcentagem
                        'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO

                        If locSomaReceitaAno = 0 Then
                            Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                        Else
                            Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6(((locSaldoOrcamentarioAno / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                        End If


                        lacTotalReceitaBimestre = lacTotalReceitaBimestre + locReceitaBimestre
                        lacTotalReceitaAno = lacTotalReceitaAno + locReceitaAno
                        lacTotalDespEmpBimestre = lacTotalDespEmpBimestre + locDespesaEmpBimestre
                        lacTotalDespEmpAno = lacTotalDespEmpAno + locDespesaEmpAno
                        lacTotalDespLiqBimestre = lacTotalDespLiqBimestre + locDespesaLiqBimestre
                        lacTotalDespLiqAno = lacTotalDespLiqAno + locDespesaLiqAno
                        lacTotalSaldoOrcamentarioAno = lacTotalSaldoOrcamentarioAno + locSaldoOrcamentarioAno

                        Call supImprimeLinha(locLinha)
                        ' The only cursor move in this loop, and it ends the loop at EOF.
                        snpDespesaIndEntidade.MoveNext()
                    End While

                End If
            End If

            ' Printed only in the post-2001 layout, because only that layout takes the direct-row
            ' snapshot in the locSubTotal* variables.
            If Year(glbDtMovimento) > 2001 Then
                ' imprimindo SOMA ADMIN INDIRETA
                locLinha = VB6Methods.String6(200, " ")

                Call supMontaLinha(locLinha, "SOMA ADMINISTRAÇÃO INDIRETA: ", 40, "E", 2)

                'RECEITA MENOS OS SUBTOTAIS DA ADMINISTRAÇÃO DIRETA
                Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalReceitaBimestre - locSubTotalReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)

                ' Each column shows the grand total minus the direct row, which leaves the sum of
                ' the indirect and intra-entity rows.
                Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalReceitaAno - locSubTotalReceitaAno, "####,###,###,##0.00"), 19, "D", 63)


                Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespEmpBimestre - locSubTotalDespEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)

                Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespEmpAno - locSubTotalDespEmpAno, "####,###,###,##0.00"), 19, "D", 104)


                Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespLiqBimestre - locSubTotalDespLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)


                Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespLiqAno - locSubTotalDespLiqAno, "####,###,###,##0.00"), 19, "D", 145)


                Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalSaldoOrcamentarioAno - locSubTotalSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

                'porcentagem
                'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO
                If locSomaReceitaAno = 0 Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
                Else
                    ' The percentage is the indirect balance (total balance minus the direct
                    ' balance) against the same report-wide revenue, so it equals the sum of the
                    ' indirect and intra-entity row percentages.
                    Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6((((lacTotalSaldoOrcamentarioAno - locSubTotalSaldoOrcamentarioAno) / locSomaReceitaAno) * 100), "#######0.00"), 11), 11, "D", 189)
                End If

                Call supImprimeLinha(locLinha)
            End If

            locLinha = VB6Methods.String6(200, " ")
            ' The grand totals cover every printed row in both layouts.
            Call supMontaLinha(locLinha, "TOTAIS: ", 40, "E")
            Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalReceitaBimestre, "####,###,###,##0.00"), 19, "D", 43)
            Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalReceitaAno, "####,###,###,##0.00"), 19, "D", 63)
            Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespEmpBimestre, "####,###,###,##0.00"), 19, "D", 84)
            Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespEmpAno, "####,###,###,##0.00"), 19, "D", 104)
            Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespLiqBimestre, "####,###,###,##0.00"), 19, "D", 125)
            Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalDespLiqAno, "####,###,###,##0.00"), 19, "D", 145)
            Call supMontaLinha(locLinha, VB6Methods.Format6(lacTotalSaldoOrcamentarioAno, "####,###,###,##0.00"), 19, "D", 167)

            'porcentagem
            'Se o TOTAL DAS RECEITAS FOR ZERO, A PORCENTAGEM TAMBEM SERÁ ZERO
            If locSomaReceitaAno = 0 Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(0, "0.00"), 6, "D", 194)
            Else
                ' Because locSomaReceitaAno was built from the same revenue sources that the rows
                ' add to lacTotalReceitaAno, this is the overall balance over the overall revenue
                ' when every row was printed.
                Call supMontaLinha(locLinha, VB.Right(VB6Methods.Format6((lacTotalSaldoOrcamentarioAno / locSomaReceitaAno) * 100, "#######0.00"), 11), 11, "D", 189)
            End If

            ' Unlike every other row, the totals line passes the "<N>" option to supImprimeLinha.
            Call supImprimeLinha(locLinha, "<N>")

            ' The footnote explains the asterisk on the ADMINISTRAÇÃO DIRETA label and is printed
            ' only in the layout that uses that label.
            If Year(glbDtMovimento) > 2001 Then
                locLinha = VB6Methods.String6(200, " ")

                Call supMontaLinha(locLinha, "*Prefeitura e Câmara", 40, "E")
                Call supImprimeLinha(locLinha)
            End If


            ' Imprime o comentário final do Relatório
            Call ImprimeComentarioFinal()

            ' The closing comment, then the footer, then supFinalizaRelatorio, in that order, so
            ' all the report text is written before it is finalised.
            Call ImprimeRodapeRelatorioRel()

            Call supFinalizaRelatorio()

            Dim locLINTMP00 As String = ""
            Dim locLIOTMP00 As String = ""
            Dim locLIFTMP00 As String = ""
            Dim strarquivo As String = ""
            Dim lInt00 As Short

            ' The HTML step runs only if HTML output was requested and the run was not cancelled.
            If locGeraHTML And Not glbRelatorioCancelado Then

                ' The conversion's return value is kept in glbSQL, and an empty string later
                ' suppresses the success message.
                glbSQL = supConverteFormatoRELparaHTML("", 0, 0, 0, 0, "")

                ' Without PORTAL.PIF in the application folder the method warns and returns,
                ' leaving the converted file under its CP…000.HTM name.
                If VB6Methods.Dir6(VisualBasic6_Support.App6.Path & "\" & "PORTAL.PIF", FileAttribute.Normal) = "" Then
                    VB6Methods.MsgBox6("M0104 - O arquivo PORTAL.PIF não foi encontrado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Mensagem")
                    Exit Sub
                End If

                'CRIA O ARQUIVO .BAT
                locLINTMP00 = "L052B"
                ' Temporary batch file in the current folder, deleted again after the shell call.
                locLIOTMP00 = "TMPBA001.BAT"
                locLIFTMP00 = "CP" & VB6Methods.Format6(loccdRelatorio, "000") & "000.HTM"

                ' The target name is "L052B", then the final month divided by 2, then the
                ' two-digit year of the movement date. An end month of 12 gives bimester 6, and an
                ' end month of 4 gives 2.
                strarquivo = locLINTMP00 & VB6Methods.Format6(Val(mskDtMesFinal.Text) / 2, "0") & VB6Methods.Format6(glbDtMovimento, "yy") & ".HTM"

                ' An older file with the same target name is deleted first, because REN will not
                ' overwrite an existing file.
                If VB6Methods.Dir6(strarquivo, FileAttribute.Normal) <> "" Then Kill(strarquivo)

                ' FreeFile6 supplies an unused file number so that this handle cannot clash with
                ' files opened elsewhere.
                lInt00 = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(lInt00, locLIOTMP00, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                ' The batch file holds one REN from the fixed CP…000.HTM name to the
                ' bimester-specific name, followed by EXIT.
                VB6FileMethods.FilePrintLine6(lInt00, "REN " & locLIFTMP00 & " " & strarquivo)
                VB6FileMethods.FilePrintLine6(lInt00, "EXIT")
                VB6FileMethods.FileClose6(lInt00)

                'Executa arquivo .BAT
                Err.Number = 0

                ' Any error code left from earlier is cleared just before the shell call, which
                ' starts PORTAL.PIF from the application folder with normal focus.
                Call supExecutaShell(VisualBasic6_Support.App6.Path & "\" & "PORTAL.PIF", vbNormalFocus)

                'Apaga arquivos temporários
                Kill(locLIOTMP00)

                ' The success message is shown only when the conversion returned a non-empty
                ' value.
                If glbSQL <> "" Then
                    Call supSMsgBox("M1164 - Arquivo: " & strarquivo & " foi gerado com sucesso!", 64)
                End If
            End If

        End If

        ' OrElse writes attribute 1 back to the default printer only when this method changed it.
        ' The hourglass returns to the normal pointer only if no restore was needed or the restore
        ' succeeded. This runs even when report initialisation failed.
        If locFormOrigem <> 0 OrElse supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 1, 1) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub

End Class
