' Builds the capital-revenue block of a spreadsheet report. It queries grouped revenue rows, sums
' four value columns for each section and hands the sums to ImprimeDetalheXLS2015 to print. One
' recordset is walked from start to end once per section and rewound after each pass. The
' class-wide fields glfVlPrevista, glfVlBimestre, glfVlPeriodo and glfVlAnterior carry each
' section's sums to the detail printer, and the last section also adds its sums into the
' glfVlTotalReceita* running totals. Each section follows the same order: reset the sums, print
' the label, accumulate, then print the detail.
Imports SULibrary.modConstantesGerais
Imports SULibrary.enuTipoRelatorio
Imports CP.Relatorios.clsUtils
Imports SULibrary
Imports Microsoft.Win32
Imports SULibrary.modRotinasUteis
Imports CP.Relatorios.clsRreoAnexo07
Imports Utils
Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Adds rows to the sheet at glfLinhaXLS. This method never moves glfLinhaXLS itself, so each
    ''' label lands on whatever row the previous ImprimeDetalheXLS2015 call left.
    ''' </summary>
    Private Sub ImprimeReceitasCapitalXLS2015()

        ' The query is built by the shared Anexo 7 builder with a first argument of 3, the unit
        ' code, the RPPS unit setting and the start and end months. Val turns text such as "06"
        ' into 6, and text that is not numeric into 0.
        glbSQL = clsRreoAnexo07.FunMontaSQLAnexo7RREO(3, Val(glfCdUG), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal), True)

        ' When the recordset cannot be opened, the method prints nothing and leaves both the
        ' section sums and the report totals unchanged.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpORSnapShot, glbPlataforma, snfReceitaCapital) = True Then

            ' These four fields are the only way values reach ImprimeDetalheXLS2015, which takes
            ' no arguments. Every section must zero them before it starts adding.
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlAnterior = 0
            glfVlPeriodo = 0

            ' Top-level headings go in column 1 and are merged across columns 1 to 3. Subgroups go
            ' in column 2, merged across 2 to 3. Column 3 holds the unmerged sub-items.
            subXLSImprimeCelula("RECEITAS DE CAPITAL(II)", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
            Do While Not snfReceitaCapital.EOF
                ' Rows with Nivel2 = 0 and Nivel3 = 0 form the capital-revenue total. Any other
                ' row is skipped in this pass.
                If snfReceitaCapital("Nivel2").Value = 0 And snfReceitaCapital("Nivel3").Value = 0 Then
                    ' A null value counts as 0. IIf evaluates both of its branches, so Value is
                    ' read even when it is null; only the sum uses the 0.
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
            ' Each pass leaves the cursor at EOF, so the set must be rewound before the next
            ' section's loop. A count of 0 is False, so the rewind is skipped on an empty result.
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()
            ' Prints the sums gathered in the pass just finished. It must come before the reset
            ' that follows.
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            ' When glfGeracaoRelatorio is False, a code value is printed in place of the text
            ' label. The same switch is used for each section below.
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Operações de Crédito(III)", glfIdJurosEncargosAtivos), glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            Do While Not snfReceitaCapital.EOF
                ' Section III takes Nivel2 = 1. Later sections use Nivel2 = 3 for section IV and
                ' Nivel2 = 2 for section V, so the Nivel2 values do not follow the order in which
                ' the sections are printed.
                If snfReceitaCapital("Nivel2").Value = 1 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Amortização de Empréstimos(IV)", 180), glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            Do While Not snfReceitaCapital.EOF
                ' Section IV (amortisation) matches Nivel2 = 3, even though it is printed before
                ' section V.
                If snfReceitaCapital("Nivel2").Value = 3 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Alienação de Bens(V)", 190), glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            Do While Not snfReceitaCapital.EOF
                ' Section V (asset sales) matches Nivel2 = 2.
                If snfReceitaCapital("Nivel2").Value = 2 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula("Transferências de Capital", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            Do While Not snfReceitaCapital.EOF
                ' Capital transfers are the Nivel2 = 4 rows at Nivel3 = 0. Convênios and other
                ' transfers below are both derived from this group.
                If snfReceitaCapital("Nivel2").Value = 4 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            ' Convênios is a sub-item of transfers, so it sits in column 3 with no merge.
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Convênios", glfIdDividaConsolidada), glfLinhaXLS, 3, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            Do While Not snfReceitaCapital.EOF
                ' The extra Nivel4 = 0 test picks only the group row for Nivel3 = 7, so its child
                ' rows are not added a second time.
                If snfReceitaCapital("Nivel2").Value = 4 And snfReceitaCapital("Nivel3").Value = 7 And snfReceitaCapital("Nivel4").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            ' The cursor was rewound after the Convênios pass, so this label starts a fresh pass
            ' over all rows.
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Outras Transferências de Capital", glfIdDeducoes), glfLinhaXLS, 3, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            Do While Not snfReceitaCapital.EOF
                ' First adds the whole transfer group. The Convênios share is taken out below. For
                ' example, transfers of 500 with convênios of 200 give 500 − 200 = 300.
                If snfReceitaCapital("Nivel2").Value = 4 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
            ' With no rows, the subtraction pass is skipped and the zero sums are printed. The
            ' GoTo keeps MoveFirst from running on an empty set.
            If snfReceitaCapital.RecordCount = 0 Then GoTo proximo
            snfReceitaCapital.MoveFirst()
            'Retirar Deduções do Ano
            Do While Not snfReceitaCapital.EOF
                ' Uses the same filter as the Convênios pass, so exactly the amount printed for
                ' Convênios is subtracted.
                If snfReceitaCapital("Nivel2").Value = 4 And snfReceitaCapital("Nivel3").Value = 7 And snfReceitaCapital("Nivel4").Value = 0 Then
                    glfVlPrevista = glfVlPrevista - IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre - IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo - IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior - IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
proximo:
            ' Both paths meet here, so the other-transfers row is printed whether or not there
            ' were any rows.
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            ' The subtraction pass ended at EOF and nothing else rewinds the cursor, so this
            ' rewind is needed before the next section.
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()

            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Outras Receitas de Capital", 220), glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            Do While Not snfReceitaCapital.EOF
                ' Other capital revenue is the Nivel2 = 5 group. There is no rewind after this
                ' loop, because the block below rewinds on its own before it reads again.
                If snfReceitaCapital("Nivel2").Value = 5 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop

            ' Printing this section's sums and then zeroing them means the primary-revenue sums
            ' start from 0.
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            '4-RECEITAS PRIMÁRIAS DE CAPITAL(VI)=(II-III-IV-V)
            subXLSImprimeCelula("RECEITAS PRIMÁRIAS DE CAPITAL(VI)=(II-III-IV-V)", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

            ' With no rows, the method jumps past both the rewind and the summing. The primary row
            ' then carries zeros into the report totals.
            If snfReceitaCapital.RecordCount = 0 Then GoTo proximo2
            snfReceitaCapital.MoveFirst()

            'Receitas Primárias de Capital (VI) = (II − III − IV - V)
            Do While Not snfReceitaCapital.EOF
                ' Adds every Nivel3 = 0 group with Nivel2 above 3. It adds these groups rather
                ' than subtracting from the total. For example, transfers of 500 plus other
                ' revenue of 80 give 580.
                If snfReceitaCapital("Nivel2").Value > 3 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaCapital("vlPrevista").Value), 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaCapital("vlArrecadadaBim").Value), 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value), 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaCapital("vlarrecadadaant").Value), 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            Loop
proximo2:
            If snfReceitaCapital.RecordCount Then snfReceitaCapital.MoveFirst()

            ' Only the primary capital revenue is added to the report-wide totals. The section
            ' rows above are printed but never added to them. The totals are added to, not reset,
            ' so the values already in them are kept.
            glfVlTotalReceitaPrevista = glfVlTotalReceitaPrevista + glfVlPrevista
            glfVlTotalReceitaBimestre = glfVlTotalReceitaBimestre + glfVlBimestre
            glfVlTotalReceitaPeriodo = glfVlTotalReceitaPeriodo + glfVlPeriodo
            glfVlTotalReceitaAnterior = glfVlTotalReceitaAnterior + glfVlAnterior
            ' Prints the primary row from the same sums that were just added to the totals. The
            ' recordset is closed afterwards only on the path where it was opened.
            ImprimeDetalheXLS2015()

            'Fecha o Recordset
            snfReceitaCapital.Close()

        End If
    End Sub

End Class
