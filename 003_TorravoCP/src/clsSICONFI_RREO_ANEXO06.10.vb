' Writes the capital-revenue block of a spreadsheet report from a single query result that is
' opened once and scanned many times. Each line of the block resets the four shared glfVl
' accumulators and writes its label in the current glfLinhaXLS row. It then walks the whole
' recordset, summing vlPrevista, vlArrecadadaBim, vlArrecadadaPeriodo and vlarrecadadaant over the
' rows whose Nivel2/Nivel3/Nivel4 codes match, and calls ImprimeDetalheXLS once those sums are
' final. Between passes the recordset is rewound so the next pass starts at the first row. The
' last line also adds its sums into the glfVlTotalReceita running totals.
Imports CP.Geral
Imports SULibrary
Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Every section follows the same order: zero the accumulators, write the label, sum the
    ''' matching rows, rewind, then call ImprimeDetalheXLS. Moving the call before the loop would
    ''' print the previous section's values or zeros.
    ''' </summary>
    Private Sub ImprimeReceitasCapitalXLS()

        ' The query is built with 3 as its first argument plus the unit, RPPS unit and month range
        ' taken from globals. Val turns the text globals into numbers, so non-numeric text becomes
        ' 0.
        glbSQL = clsRreoAnexo07.FunMontaSQLAnexo7RREO(3, Val(glfCdUG), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal), True)
        ' The report block sits in the Else branch, which runs only when Not of the call's result
        ' compares equal to zero. In the other case nothing is written and no recordset is closed
        ' here.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, librdOpenForwardOnly, glbPlataforma, snfReceitaCapital)) <> 0 Then
        Else
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            ' The label goes in column 1 and is merged across columns 1 to 3 of the same row, so
            ' it spans the description area.
            Call subXLSImprimeCelula("RECEITAS DE CAPITAL(II)", glfLinhaXLS, 1, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, , False)

            ' No filter here, so every returned row counts toward this total. Each null value is
            ' counted as 0 through IsNull, so a missing amount never turns the sum into null.
            While snfReceitaCapital.EOF = False
                glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                snfReceitaCapital.MoveNext()
            End While
            ' The rewind is skipped for an empty result, which has no first row to move to. In
            ' that case EOF stays true and the later loops simply do not run.
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            ' The four accumulators hold this section's finished sums at this point.
            ImprimeDetalheXLS()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            Call subXLSImprimeCelula("Operações de Crédito(III)", glfLinhaXLS, 2, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, , False)

            While snfReceitaCapital.EOF = False
                ' Only top-level rows of group 1 are counted (Nivel2 = 1 with Nivel3 = 0), so
                ' detail rows under the group are not added a second time.
                If snfReceitaCapital("Nivel2").Value = 1 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            Call subXLSImprimeCelula("Amortização de Empréstimos(IV)", glfLinhaXLS, 2, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, , False)

            While snfReceitaCapital.EOF = False
                ' Group 3 is printed before group 2, so the printed order of lines does not follow
                ' the Nivel2 code order.
                If snfReceitaCapital("Nivel2").Value = 3 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            ' This line uses Nivel2 = 2 at top level and is printed after the group 3 line.
            Call subXLSImprimeCelula("Alienação de Bens(V)", glfLinhaXLS, 2, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, , False)

            While snfReceitaCapital.EOF = False
                If snfReceitaCapital("Nivel2").Value = 2 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            ' Group 4 is the parent of the two indented lines that follow.
            Call subXLSImprimeCelula("Transferências de Capital", glfLinhaXLS, 2, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, , False)

            While snfReceitaCapital.EOF = False
                If snfReceitaCapital("Nivel2").Value = 4 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            ' It is written in column 3 with no merge, one indent deeper than the group labels in
            ' column 2.
            Call subXLSImprimeCelula("Convênios", glfLinhaXLS, 3, "E", glfFonteXLS)

            While snfReceitaCapital.EOF = False
                ' All three codes are tested, so only the single summary row for subgroup 7 of
                ' group 4 qualifies. Its own detail rows have a nonzero Nivel4 and are not
                ' counted.
                If snfReceitaCapital("Nivel2").Value = 4 And snfReceitaCapital("Nivel3").Value = 7 And snfReceitaCapital("Nivel4").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            ImprimeDetalheXLS()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            ' The value is derived in two passes. The first adds every group 4 row at any level,
            ' and the second subtracts the subgroup 7 summary row. Example: group 4 rows with
            ' vlPrevista 500, 300 and 200, where 300 is the subgroup 7 summary, give 1000 - 300 =
            ' 700.
            Call subXLSImprimeCelula("Outras Transferências de Capital", glfLinhaXLS, 3, "E", glfFonteXLS)
            While snfReceitaCapital.EOF = False
                If snfReceitaCapital("Nivel2").Value = 4 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            ' The rewind between passes lets the subtracting loop see every row again. Without it
            ' the second loop would start at EOF and subtract nothing.
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            While snfReceitaCapital.EOF = False
                If snfReceitaCapital("Nivel2").Value = 4 And snfReceitaCapital("Nivel3").Value = 7 And snfReceitaCapital("Nivel4").Value = 0 Then
                    glfVlPrevista = glfVlPrevista - If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre - If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo - If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior - If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)

                End If
                snfReceitaCapital.MoveNext()
            End While

            ' The recordset is still at EOF here. The rewind for the next section happens after
            ' the accumulators are reset.
            ImprimeDetalheXLS()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            ' This rewind is required because the previous section ended at EOF without one.
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            Call subXLSImprimeCelula("Outras Receitas de Capital", glfLinhaXLS, 2, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, , False)

            While snfReceitaCapital.EOF = False

                ' Only the top-level row of group 5 is counted.
                If snfReceitaCapital("Nivel2").Value = 5 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            ' The recordset is left at EOF. The rewind before the next loop handles it.
            ImprimeDetalheXLS()


            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            Call subXLSImprimeCelula("RECEITAS PRIMÁRIAS DE CAPITAL(VI)=(II-III-IV-V)", glfLinhaXLS, 1, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, , False)

            ' The rewind before this pass is needed because the previous loop left the cursor at
            ' EOF.
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            While snfReceitaCapital.EOF = False
                ' Top-level rows with a group code above 3 are added, so groups 4 and 5 count and
                ' groups 1, 2 and 3 do not. Example: a group 4 top row with vlPrevista 800 and a
                ' group 5 top row with 50 give 850.
                If snfReceitaCapital("Nivel2").Value > 3 And snfReceitaCapital("Nivel3").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaCapital("vlPrevista").Value) = True, 0, snfReceitaCapital("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaCapital("vlArrecadadaBim").Value) = True, 0, snfReceitaCapital("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaCapital("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaCapital("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaCapital("vlarrecadadaant").Value) = True, 0, snfReceitaCapital("vlarrecadadaant").Value)
                End If
                snfReceitaCapital.MoveNext()
            End While
            If snfReceitaCapital.RecordCount <> 0 Then snfReceitaCapital.MoveFirst()
            ' Only this last line feeds the report-wide running totals. These totals are not reset
            ' in this method, so they keep whatever earlier code accumulated and add to it.
            glfVlTotalReceitaPrevista = glfVlTotalReceitaPrevista + glfVlPrevista
            glfVlTotalReceitaBimestre = glfVlTotalReceitaBimestre + glfVlBimestre
            glfVlTotalReceitaPeriodo = glfVlTotalReceitaPeriodo + glfVlPeriodo
            glfVlTotalReceitaAnterior = glfVlTotalReceitaAnterior + glfVlAnterior
            ImprimeDetalheXLS()
            ' The recordset is closed only after the final section has printed, since every
            ' section above re-reads it.
            snfReceitaCapital.Close()
        End If

    End Sub


End Class
