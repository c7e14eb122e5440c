' Prints the revenue list report as paginated text by walking the snpRelatorio recordset one row
' at a time. ImprimeRelatorioNovo first zeroes the form-level accumulators and builds the period
' caption and the header tag string. It then prints only if signer publication and report
' initialization both succeed. Each row is laid into a 200-character buffer with supMontaLinha,
' emitted with supImprimeLinha, and added into several parallel total families. After each
' MoveNext the routine compares the new row's ContaRedutora and cdFonteRecurso with the previous
' row's to print subtotals and deduction headings. After the loop it prints the closing totals,
' the additional information or final comment, and the footer, then finishes the report.
Imports SULibrary
Imports SULibrary.UtilitariosGUI
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.CP.Aplicacao.Relatorios
Imports GARMETIX.Financeira.CP.Dominio.Relatorios


Partial Public Class frmRelacaoReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Drives the whole report: totals are reset, the caption is built, the printer and report are
    ''' prepared, and rows are printed with look-ahead subtotals. optOpcao(2) selects a
    ''' two-line-per-row layout that shows arrecadado and restituído amounts. Any other option
    ''' prints one line per row, and deduction rows (ContaRedutora &gt;= 2) are subtracted from the
    ''' main totals. The recordset must already be open and positioned on its first row, because
    ''' ContaRedutora and cdFonteRecurso are read from it before the loop starts.
    ''' </summary>
    Private Sub ImprimeRelatorioNovo()
        Dim vPadrao As String = ""
        Dim locPrintImpressao As String
        ' Holds Val(mskcdUG.Text), so non-numeric text gives 0 and "12abc" gives 12. The value is
        ' passed to both the signer publication call and the additional-information call.
        Dim locCont As Integer
        Dim locSaltoPagina As String

        'Limpando Acumuladores Fonte/Recurso

        locCont = Val(mskcdUG.Text)

        ' The totals are form-level fields that add up across rows, so they are zeroed here before
        ' any row is read; otherwise a second print from the same form would start from the
        ' previous run's sums.
        TotalArrecadadoDia = 0
        TotalArrecadadoMes = 0
        TotalArrecadadoAno = 0
        TotalEstornadoMes = 0


        ' locRedutora is set to -1 when a deduction section starts. After the loop, that value
        ' decides whether the deductions total is printed.
        locRedutora = 0
        locMensal = -1

        TotalArrecadadoDiaR = 0
        TotalArrecadadoMesR = 0
        TotalArrecadadoAnoR = 0
        TotalEstornadoMesR = 0

        TotalArrecadadoDiaG = 0
        TotalArrecadadoMesG = 0
        TotalArrecadadoAnoG = 0
        TotalEstornadoMesG = 0

        TotalRestituidoNoPeriodo = 0
        TotalArrecadadoLiqAno = 0
        TotalEstRestNoPeriodo = 0

        TotalRestituidoNoDia = 0
        TotalRestituidoNoAno = 0

        TotalArrecadadoDiaDed = 0
        TotalArrecadadoMesDed = 0
        TotalArrecadadoAnoDed = 0

        TotalArrecadadoDiaDedG = 0
        TotalArrecadadoMesDedG = 0
        TotalArrecadadoAnoDedG = 0

        TotalDeducaoDia = 0
        TotalDeducaoMes = 0
        TotalDeducaoAno = 0
        TotalDeducaoEstMes = 0

        TotalDeducaoRestDia = 0
        TotalDeducaoRestPeriodo = 0
        TotalDeducaoEstRestPeriodo = 0
        TotalDeducaoRestAno = 0

        TotalEstornadoMesDedG = 0
        TotalArrecadadoDiaDedG = 0
        TotalArrecadadoMesDedG = 0
        TotalArrecadadoAnoDedG = 0
        TotalArrecadadoLiqAnoDedG = 0

        TotalEstornadoMesG = 0
        TotalArrecadadoDiaG = 0
        TotalArrecadadoMesG = 0
        TotalArrecadadoAnoG = 0
        TotalArrecadadoLiqAnoG = 0

        TotalRestituidoNoDiaG = 0
        TotalRestituidoNoPeriodoG = 0
        TotalEstRestNoPeriodoG = 0
        TotalRestituidoNoAnoG = 0


        TotalRestituidoNoDiaDedG = 0
        TotalRestituidoNoPeriodoDedG = 0
        TotalEstRestNoPeriodoDedG = 0

        DeducaoEstornadoMes = 0
        DeducaoArrecadadoDia = 0
        DeducaoArrecadadoMes = 0
        DeducaoArrecadadoAno = 0

        TotalArrecadadoFRDia = 0
        TotalArrecadadoFRPeriodo = 0
        TotalArrecadadoFRAno = 0
        TotalEstornadoFRPeriodo = 0

        ' -1 is True in VB. The flag lets the first deduction row seen in the non-detailed options
        ' print the arrecadada total exactly once.
        locPrimeiraVez = -1

        ' The caption depends on the range. For 03/05 to 17/05 of one month it becomes "De 3 a 17
        ' de <month name> de <year>". When the months differ, both dates are printed as dd/mm/yyyy
        ' after "Período de:". For a single date it becomes "<day> de <month name> de <year>".
        If locdtInicial <> locdtFinal Then
            If Month(locdtInicial) <> Month(locdtFinal) Then
                locExercicio = "Período de:" & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy") & " a " & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy")
            Else
                locExercicio = "De " & Day(CDate(locdtInicial)) & " a " & Day(CDate(locdtFinal)) & " de " & Trim$(funMesExtenso(Month(CDate(locdtInicial)))) & " de " & Year(CDate(locdtInicial))
            End If
        Else
            locExercicio = Day(CDate(locdtFinal)) & " de " & Trim$(funMesExtenso(Month(CDate(locdtInicial)))) & " de " & Year(CDate(locdtInicial))
        End If

        ' With short-circuit OrElse/AndAlso, the printer routines run only when chkCategoria is
        ' checked. In that case printing proceeds only if both return True; with the box
        ' unchecked, the printer is not queried at all.
        If chkCategoria.Value <> 1 OrElse _
           (supNomeImpressoraPadrao(vPadrao) AndAlso _
            supGravaUnicoAtributoImpressora(vPadrao, 1, 2)) Then

            ' 11 is the VB6 hourglass pointer. It is put back to 0, the default, at the end of the
            ' method.
            Screen6.MousePointer = 11


            ' The header string carries the state name, the period caption and the prefeitura
            ' name, plus the two margin settings formatted to two digits (a margin of 3 becomes
            ' "03"). "<SR>" is appended only when ImprimeRodape is "N".
            locPrintImpressao = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")


            ' AndAlso means supInicializaRelatorio is only called after signer publication
            ' succeeds. If either step returns False, nothing is printed, but the mouse pointer is
            ' still handled below.
            If FugPublicarAssinantesRelatorio(loccdRelatorio, locCont, enuTipoSaidaRelatorio.enuTexto, locPrintImpressao) AndAlso supInicializaRelatorio(loccdRelatorio, locPrintImpressao) Then

                ' Taken from the first row before the loop. The look-ahead after MoveNext compares
                ' the next row's code with this field to detect a change of fonte/recurso.
                loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value    ' Controle de Mudanca de Fonte/Recurso
                ' Holds the ContaRedutora of the row just printed. It is refreshed from the next
                ' row at the bottom of each pass, so the comparisons in the look-ahead always see
                ' previous versus next.
                locContaRedutora = snpRelatorio("ContaRedutora").Value

                ' The line is assembled in a fixed 200-space buffer that supMontaLinha writes
                ' fields into. It is reset after every print so leftovers from the previous line
                ' never show.
                locLinha = VB6Methods.String6(200, " ")

                ' The loop ends at EOF or when glbRelatorioCancelado is set. A cancel only leaves
                ' the loop, so the closing totals, footer and supFinalizaRelatorio still run.
                Do While Not snpRelatorio.EOF
                    If glbRelatorioCancelado Then Exit Do

                    ' glbSaltouPagina is checked before building each row so the header is printed
                    ' on the new page ahead of the row.
                    If glbSaltouPagina Then

                        ImprimeCabecalho()

                    End If

                    locLinha = VB6Methods.String6(200, " ")

                    ' The receita code always starts the line; the natureza code is added only
                    ' when categories are shown.
                    supMontaLinha(locLinha, snpRelatorio("cdReceita").Value, 5, "D", 1)

                    If chkCategoria.Value = 1 Then

                        supMontaLinha(locLinha, snpRelatorio("cdNaturezaReceita").Value, 40, "E", 8) 'Codigo Vigente
                    End If

                    ' This layout prints two lines per row: arrecadado day/period/year first, then
                    ' restituído day/period/year plus the net annual amount.
                    If optOpcao(2).Value = True Then
                        ' Fewer than 2 remaining lines would split the row's two lines across
                        ' pages. Instead a page break is forced first and the header and code
                        ' columns are rebuilt, so both lines land on the new page.
                        If glbLinhasRestantes < 2 Then

                            ' Character 12 is the ASCII form feed; printing it ends the current
                            ' page.
                            locSaltoPagina = VB6VariantMethods.Chr6(CShort(12))

                            supImprimeLinha(locSaltoPagina, "")
                            locLinha = VB6Methods.String6(200, " ")

                            ' The header is printed before the codes are placed again, because the
                            ' buffer was reset after the form feed.
                            ImprimeCabecalho()

                            supMontaLinha(locLinha, snpRelatorio("cdReceita").Value, 5, "D", 1)

                            If chkCategoria.Value = 1 Then
                                supMontaLinha(locLinha, snpRelatorio("cdNaturezaReceita").Value, 40, "E", 8) 'Codigo Vigente
                            End If

                        End If

                        ''Se o usuario marcar o check de imprimir as Categorias...
                        If chkCategoria.Value = 1 Then


                            ' With categories shown, the description is shifted right by the
                            ' length of glbMascaraReceita to leave room for the natureza code.
                            ' Otherwise it goes at 8. Mid$ truncates the text to 40 characters.
                            supMontaLinha(locLinha, Mid$(snpRelatorio("dsNaturezaReceita").Value, 1, 40), 40, "E", 10 + VB6Methods.Len6(glbMascaraReceita))

                        Else
                            supMontaLinha(locLinha, Mid$(snpRelatorio("dsNaturezaReceita").Value, 1, 40), 40, "E", 8)
                        End If


                        'Exibe - Pegando Valores da Store

                        'Calculando Dia
                        locArrecadadoNoDia = If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value)
                        'Calculando Mês
                        locArrecadadoNoPeriodo = If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value)
                        'Calculando Ano
                        locArrecadadoNoAno = If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value)

                        ' Every amount is read with the same IsNull test, so a NULL column counts
                        ' as 0 both in the printed columns and in the totals.
                        locEstornadoNoPeriodo = If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value)

                        locRestituidoNoDia = If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value)

                        locRestituidoNoPeriodo = If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value)

                        locRestituidoNoAno = If(IsNull(snpRelatorio("RestituidoNoAno").Value), 0, snpRelatorio("RestituidoNoAno").Value)

                        ' EstornoRestituidoNoPeriodo and EstornadoNoPeriodo are only accumulated
                        ' below and never appear on either printed line of this layout.
                        locEstRestNoPeriodo = If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value)
                        locArrecadadoLiqNoAno = If(IsNull(snpRelatorio("ArrecadadoLiqNoAno").Value), 0, snpRelatorio("ArrecadadoLiqNoAno").Value)

                        ' The three amounts occupy 20-wide slots at 50, 70 and 92 plus
                        ' locTamanhoCategoria. The pattern always keeps "0.00", so a zero or NULL
                        ' amount prints as 0.00 rather than blank.
                        supMontaLinha(locLinha, VB6Methods.Format6(locArrecadadoNoDia, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                        'Coluna Mês
                        supMontaLinha(locLinha, VB6Methods.Format6(locArrecadadoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                        'Coluna Ano
                        supMontaLinha(locLinha, VB6Methods.Format6(locArrecadadoNoAno, "#####,###,###,##0.00"), 20, "D", 92 + locTamanhoCategoria)

                        'Imprime Arrecadada

                        supImprimeLinha(locLinha, "")
                        ' The buffer is cleared between the two lines of the same row. The page
                        ' check that follows decides whether the second line needs a header and
                        ' code columns on a fresh page.
                        locLinha = VB6Methods.String6(200, " ")

                        ' If the first line's print moved to a new page, the header is reprinted.
                        ' The codes are then placed again so the restituído line is not left
                        ' without its receita on the new page.
                        If glbSaltouPagina Then
                            'Imprime Cabeçalho
                            ImprimeCabecalho()

                            supMontaLinha(locLinha, snpRelatorio("cdReceita").Value, 5, "D", 1)

                            If chkCategoria.Value = 1 Then
                                supMontaLinha(locLinha, snpRelatorio("cdNaturezaReceita").Value, 40, "E", 8) 'Código do Vigente
                            End If
                        End If

                        'Coluna Dia

                        supMontaLinha(locLinha, VB6Methods.Format6(locRestituidoNoDia, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                        'Coluna Mês
                        supMontaLinha(locLinha, VB6Methods.Format6(locRestituidoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                        'Coluna Ano
                        supMontaLinha(locLinha, VB6Methods.Format6(locRestituidoNoAno, "#####,###,###,##0.00"), 20, "D", 92 + locTamanhoCategoria)
                        ' Only the second line has a fourth column, the net annual amount, at 115
                        ' plus locTamanhoCategoria.
                        supMontaLinha(locLinha, VB6Methods.Format6(locArrecadadoLiqNoAno, "#####,###,###,##0.00"), 20, "D", 115 + locTamanhoCategoria)

                        'Imprime Restituído

                        supImprimeLinha(locLinha, "")
                        ' The buffer is reset after the restituído line. If a page jump happened,
                        ' the codes are placed into this buffer, which stays unprinted until the
                        ' next line that prints the buffer as-is.
                        locLinha = VB6Methods.String6(200, " ")

                        If glbSaltouPagina Then
                            'Imprime Cabeçalho
                            ImprimeCabecalho()

                            supMontaLinha(locLinha, snpRelatorio("cdReceita").Value, 5, "D", 1)

                            If chkCategoria.Value = 1 Then
                                supMontaLinha(locLinha, snpRelatorio("cdNaturezaReceita").Value, 40, "E", 8) 'Código do Vigente
                            End If
                        End If

                        'Coluna Dia
                        TotalArrecadadoDia += locArrecadadoNoDia
                        'Coluna Mês
                        TotalArrecadadoMes += locArrecadadoNoPeriodo
                        'Coluna Ano
                        TotalArrecadadoAno += locArrecadadoNoAno

                        ' In this layout every row adds positively to the plain totals whatever
                        ' its ContaRedutora. The one-line layout instead subtracts deduction rows.
                        TotalEstornadoMes += locEstornadoNoPeriodo

                        TotalRestituidoNoDia += locRestituidoNoDia

                        TotalRestituidoNoPeriodo += locRestituidoNoPeriodo

                        TotalRestituidoNoAno += locRestituidoNoAno

                        TotalEstRestNoPeriodo += locEstRestNoPeriodo
                        TotalArrecadadoLiqAno += locArrecadadoLiqNoAno


                        'Totalizadores
                        'Coluna Dia
                        TotalArrecadadoDiaG = TotalArrecadadoDiaG + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                        'Coluna Mês
                        TotalArrecadadoMesG = TotalArrecadadoMesG + (If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value))
                        'Coluna Ano
                        TotalArrecadadoAnoG = TotalArrecadadoAnoG + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))

                        ' Re-reading the fields with the same IsNull rule gives the same amounts
                        ' as the loc variables, so the G totals grow in step with the plain totals
                        ' here.
                        TotalEstornadoMesG = TotalEstornadoMesG + (If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value))

                        TotalRestituidoNoDiaG = TotalRestituidoNoDiaG + (If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value))

                        TotalRestituidoNoPeriodoG = TotalRestituidoNoPeriodoG + (If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value))

                        TotalRestituidoNoAnoG = TotalRestituidoNoAnoG + (If(IsNull(snpRelatorio("RestituidoNoAno").Value), 0, snpRelatorio("RestituidoNoAno").Value))

                        TotalEstRestNoPeriodoG = TotalEstRestNoPeriodoG + (If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value))
                        ' The net annual amount goes into the plain and G totals with its own
                        ' sign, but into the Ded and DedG families negated.
                        TotalArrecadadoLiqAnoG += locArrecadadoLiqNoAno

                        ' The Ded family also receives every row in this layout, not only
                        ' deduction rows.
                        TotalArrecadadoDiaDed += (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                        TotalArrecadadoMesDed += (If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value))
                        TotalArrecadadoAnoDed += (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))

                        TotalEstornadoMesDed += (If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value))

                        TotalRestituidoNoDiaDed += (If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value))

                        TotalRestituidoNoPeriodoDed += (If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value))

                        TotalRestituidoNoAnoDed += (If(IsNull(snpRelatorio("RestituidoNoAno").Value), 0, snpRelatorio("RestituidoNoAno").Value))

                        ' The sign is flipped here. A row with ArrecadadoLiqNoAno of 150.00 adds
                        ' 150.00 to TotalArrecadadoLiqAno but -150.00 to TotalArrecadadoLiqAnoDed.
                        TotalArrecadadoLiqAnoDed += (locArrecadadoLiqNoAno * -1)
                        TotalEstRestNoPeriodoDed += (If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value))

                        'Totalizadores No Grupo
                        'Coluna Dia
                        TotalArrecadadoDiaDedG = TotalArrecadadoDiaDedG + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                        'Coluna Mês
                        TotalArrecadadoMesDedG = TotalArrecadadoMesDedG + (If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value))
                        'Coluna Ano
                        TotalArrecadadoAnoDedG = TotalArrecadadoAnoDedG + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))

                        TotalEstornadoMesDedG = TotalEstornadoMesDedG + (If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value))

                        TotalRestituidoNoDiaDedG = TotalRestituidoNoDiaDedG + (If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value))

                        TotalRestituidoNoPeriodoDedG = TotalRestituidoNoPeriodoDedG + (If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value))

                        TotalRestituidoNoAnoDedG = TotalRestituidoNoAnoDedG + (If(IsNull(snpRelatorio("RestituidoNoAno").Value), 0, snpRelatorio("RestituidoNoAno").Value))

                        ' Same negation as the Ded family, so the DedG net annual total mirrors
                        ' TotalArrecadadoLiqAnoG with the opposite sign.
                        TotalArrecadadoLiqAnoDedG += (locArrecadadoLiqNoAno * -1)
                        TotalEstRestNoPeriodoDedG = TotalEstRestNoPeriodoDedG + (If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value))

                    Else   ' Não é todas
                        ' The one-line layout reads the NoMes columns (ArrecadadoNoMes,
                        ' EstornadoNoMes) rather than the NoPeriodo columns used by the detailed
                        ' layout.
                        supMontaLinha(locLinha, Mid$(snpRelatorio("dsNaturezaReceita").Value, 1, 40), 40, "E", 8 + locTamanhoCategoria)

                        ' Coluna Dia
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("ArrecadadoNoDia").Value, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                        ' Coluna Mes
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("ArrecadadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                        ' Coluna Ano
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("ArrecadadoNoAno").Value, "#####,###,###,##0.00"), 20, "D", 92 + locTamanhoCategoria)

                        ' The fourth column here is the month's estorno at 112 plus
                        ' locTamanhoCategoria.
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("EstornadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 112 + locTamanhoCategoria)

                        ' Totaliza
                        If snpRelatorio("ContaRedutora").Value >= 2 Then
                            ' A row with ContaRedutora >= 2 counts as a deduction. Example: a
                            ' revenue row of 1000 (ContaRedutora 1) then a deduction row of 200
                            ' (ContaRedutora 2) leave TotalArrecadadoMes = 800 and
                            ' TotalArrecadadoMesDed = 200.
                            TotalArrecadadoDiaDed = TotalArrecadadoDiaDed + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            TotalArrecadadoMesDed = TotalArrecadadoMesDed + (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            TotalArrecadadoAnoDed = TotalArrecadadoAnoDed + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            TotalEstornadoMesDed = TotalEstornadoMesDed + (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))

                            ' Deduction amounts are subtracted from the plain and G totals, so
                            ' those totals end up as revenue minus deductions.
                            TotalArrecadadoDia -= (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            TotalArrecadadoMes -= (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            TotalArrecadadoAno -= (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))

                            TotalEstornadoMes -= (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))
                            TotalArrecadadoDiaG -= (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            TotalArrecadadoMesG -= (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            TotalArrecadadoAnoG -= (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            TotalEstornadoMesG -= (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))

                            ' The R, Deducao and FR families receive only deduction amounts, each
                            ' with a positive sign.
                            TotalArrecadadoDiaR += (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            TotalArrecadadoMesR += (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            TotalArrecadadoAnoR += (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            TotalEstornadoMesR += (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))


                            DeducaoArrecadadoDia += (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            DeducaoArrecadadoMes += (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            DeducaoArrecadadoAno += (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            DeducaoEstornadoMes += (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))

                            TotalArrecadadoFRDia += (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            TotalArrecadadoFRPeriodo += (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            TotalArrecadadoFRAno += (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            TotalEstornadoFRPeriodo += (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))

                        Else
                            ' Rows below 2 add only to the plain and G totals; the Ded, R, Deducao
                            ' and FR families are untouched.
                            TotalArrecadadoDia = TotalArrecadadoDia + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            TotalArrecadadoMes = TotalArrecadadoMes + (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            TotalArrecadadoAno = TotalArrecadadoAno + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            TotalEstornadoMes = TotalEstornadoMes + (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))

                            TotalArrecadadoDiaG = TotalArrecadadoDiaG + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            TotalArrecadadoMesG = TotalArrecadadoMesG + (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                            TotalArrecadadoAnoG = TotalArrecadadoAnoG + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            TotalEstornadoMesG = TotalEstornadoMesG + (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))

                        End If

                        ' This layout prints exactly one line per row, and the buffer is cleared
                        ' so the look-ahead can use it as a blank separator.
                        supImprimeLinha(locLinha, "")
                        locLinha = VB6Methods.String6(200, " ")

                    End If

                    'Próxima Receita
                    snpRelatorio.MoveNext()

                    ' Everything below compares the already-printed row, held in locContaRedutora
                    ' and loccdFonteRecurso, with the row now current. At EOF nothing is compared,
                    ' and the closing totals after the loop take over.
                    If Not snpRelatorio.EOF Then
                        'Total por Receita Redutora e Fonte

                        If optOpcao(1).Value = True Or optOpcao(2).Value = True Then
                            ' Todas as Naturezas
                            If PorFonteRecurso Then

                                ' On a change of fonte/recurso, open sections are closed in order:
                                ' arrecadada (when moving from revenue to a deduction), then
                                ' deductions (when the finished row was a deduction), then the
                                ' fonte's net total.
                                If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then

                                    ' Example: a finished row with ContaRedutora 1 and a next row
                                    ' with 582 print the arrecadada total before the fonte total.
                                    If locContaRedutora < 2 And snpRelatorio("ContaRedutora").Value > 1 Then
                                        ImprimeTotalReceitaArrecadada()
                                    End If

                                    If locContaRedutora > 1 Then
                                        ImprimeTotalDeducoes()
                                    End If
                                    ImprimeTotalLiquidoFonteRecurso()

                                ElseIf locContaRedutora <> snpRelatorio("ContaRedutora").Value Then
                                    ' Within the same fonte, a change of ContaRedutora closes the
                                    ' section that just ended: arrecadada if the finished row was
                                    ' below 2, otherwise deductions.
                                    If locContaRedutora < 2 Then
                                        ImprimeTotalReceitaArrecadada()
                                    Else
                                        ImprimeTotalDeducoes()
                                    End If
                                End If

                            Else
                                ' Example: finished 1, next 582 prints only the arrecadada total.
                                ' Finished 582, next 584 prints only the deductions total.
                                If snpRelatorio("ContaRedutora").Value >= 2 And locContaRedutora < 2 Then
                                    ImprimeTotalReceitaArrecadada()
                                End If

                                If snpRelatorio("ContaRedutora").Value <> locContaRedutora And locContaRedutora > 1 Then
                                    ImprimeTotalDeducoes()
                                End If

                                ' Example: finished 584, next 2. Both the deductions total (2
                                ' differs from 584 and 584 > 1) and the receita líquida total (2 <
                                ' 584 and 584 > 2) are printed.
                                If snpRelatorio("ContaRedutora").Value < locContaRedutora And locContaRedutora > 2 Then
                                    ImprimeTotalReceitaLiquida()
                                End If
                            End If
                        Else
                            If PorFonteRecurso Then

                                ' When not grouping by fonte this block does nothing. When
                                ' grouping, a fonte change prints the fonte's net total, and a
                                ' change of ContaRedutora within a fonte prints the fonte
                                ' subtotal.
                                If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then

                                    If optOpcao(1).Value = True Then

                                        If locRedutora = 0 Then

                                            ImprimeTotalFonteRecurso()

                                        End If

                                        ImprimeTotalDeducoes()
                                    End If

                                    ImprimeTotalLiquidoFonteRecurso()
                                Else

                                    If locContaRedutora <> snpRelatorio("ContaRedutora").Value Then

                                        ImprimeTotalFonteRecurso()

                                    End If
                                End If
                            End If

                            ' locPrimeiraVez is an integer used with a bitwise And. -1 And True is
                            ' -1 (true), and 0 And anything is 0. So only the first deduction row
                            ' seen triggers the arrecadada total.
                            If locPrimeiraVez And (snpRelatorio("ContaRedutora").Value > 1) Then
                                ImprimeTotalReceitaArrecadada()
                                ' Marks that a deduction section exists, so the deductions total
                                ' is printed after the loop.
                                locRedutora = -1
                                locPrimeiraVez = 0
                            End If
                        End If

                        ' A heading is printed only when the next row starts a new deduction code.
                        ' ContaRedutora values not listed in the Select (other than 1 or 0) get a
                        ' blank heading line.
                        If (snpRelatorio("ContaRedutora").Value > 1) Then
                            If locContaRedutora <> snpRelatorio("ContaRedutora").Value Then
                                ' The buffer was cleared after the last printed line, so this
                                ' normally prints an empty separator line before the heading.
                                supImprimeLinha(locLinha, "")
                                'Imprime a descrição da Redutora
                                Select Case snpRelatorio("ContaRedutora").Value
                                    Case 2
                                        supMontaLinha(locLinha, "(-) Dedução da Receita para Formação do FUNDEB", 50, "E", 8)
                                    Case 582, 583
                                        supMontaLinha(locLinha, "(-) Dedução da Receita por Renúncia", 50, "E", 8)
                                    Case 584, 585
                                        supMontaLinha(locLinha, "(-) Dedução da Receita por Restituição", 50, "E", 8)
                                    Case 586, 587
                                        supMontaLinha(locLinha, "(-) Dedução da Receita por Desconto Concedido", 50, "E", 8)
                                    Case 588, 589
                                        supMontaLinha(locLinha, "(-) Dedução da Receita por Compensação", 50, "E", 8)
                                    Case 590, 591
                                        supMontaLinha(locLinha, "(-) Outras Deduções da Receita", 50, "E", 8)
                                    Case 594, 595
                                        supMontaLinha(locLinha, "(-) Dedução da Receita por Retificação", 50, "E", 8)

                                End Select

                                ' The order is heading, then a cleared buffer, then an empty line,
                                ' so the next row starts with a clean buffer below a blank gap.
                                supImprimeLinha(locLinha, "")
                                locLinha = VB6Methods.String6(200, " ")
                                supImprimeLinha(locLinha, "")
                                locRedutora = -1

                            End If
                        End If

                        ' The next row becomes the previous row for the next pass. This only
                        ' happens when a next row exists.
                        locContaRedutora = snpRelatorio("ContaRedutora").Value
                    End If

                Loop

                ' locRedutora is -1 only if a deduction heading or the first-deduction arrecadada
                ' total was printed, so reports without deductions skip this total.
                If locRedutora = -1 Then
                    ImprimeTotalDeducoes()
                End If

                ' Closes the last fonte/recurso group, which the look-ahead never closes because
                ' it stops at EOF.
                If PorFonteRecurso Then
                    ImprimeTotalLiquidoFonteRecurso()
                End If

                ' The receita líquida total is printed unconditionally, even when the loop ended
                ' by cancel or the recordset held a single row.
                ImprimeTotalReceitaLiquida()

                ' ImprimeComentarioFinal is printed only when the additional-information routine
                ' returns False.
                If Not fugImprimeInformacaoAdicionalRelatorio(locCont, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, mskdtInicial.Text, mskdtFinal.Text) Then
                    ImprimeComentarioFinal()
                End If

                ImprimeRodapeRelatorioRel()

                ' supFinalizaRelatorio runs only on the path where supInicializaRelatorio
                ' succeeded, pairing each initialization with one finalization.
                supFinalizaRelatorio()

            End If

            ' When categories are shown, the pointer is restored only if the printer attribute
            ' call returns True. Otherwise it stays as it was.
            If chkCategoria.Value <> 1 OrElse supGravaUnicoAtributoImpressora(vPadrao, 1, 1) Then
                Screen6.MousePointer = 0
            End If

        End If

    End Sub

    End Class
