' Writes the Excel form of the Demonstrativo do Resultado Primário cell by cell through the
' SULibrary XLS helpers. ImprimeXLS2015 runs a fixed sequence: title rows, receipt rows, expense
' block, primary-result and prior-balance lines, fiscal target, closing text and page setup. For
' each receipt row it zeroes the shared accumulators glfVlPrevista, glfVlBimestre, glfVlPeriodo
' and glfVlAnterior, sums matching records from snfReceita, snfReceitaII, snfOutras or
' snfPrevidenciaria, rewinds those recordsets with MoveFirst for the next pass, and calls
' ImprimeDetalheXLS2015. Shared fields such as glfLinhaXLS, glfQuadroXLS, glfReceitaDespesa and
' glfFonteXLS carry state into the header, detail and total routines, so the order of assignments
' matters.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Writes the whole report in one pass built from nested success checks. Each of the prior-year
    ''' queries from the Cota-Parte do FPM row onward must succeed before anything after it is
    ''' written, including the transfer items, expenses, totals, target block and final page setup.
    ''' If one of them fails, the method ends without raising an error and the remaining rows are
    ''' simply not written.
    ''' </summary>
    Private Sub ImprimeXLS2015()
        Dim snfTemp As DAORecordset
        ' This is a local despite the glf prefix. It starts at 0 and receives minus each
        ' prior-year deduction queried for the FPM, IPVA, ICMS and Convênios rows. It is then
        ' subtracted once from the Outras Transferências Correntes prior-year value, which hands
        ' those deductions back to that row.
        Dim glfTempVlRealizado As Decimal
        glfTempVlRealizado = 0
        Dim glbTB As String
        Dim glbCelulaCabec1 As String
        Dim strDsEmenta As String = ""
        Dim gldDtGeracaoRelatorio As Date
        ' The date string is built as "01/<initial month>/<exercise>" and parsed by
        ' VB6Methods.CDate6. Together with the value built from the final month two lines below,
        ' it is passed as a string to fugPublicaTB to mark the reporting period.
        gldDtGeracaoRelatorio = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        ' The shared value and total fields are zeroed at entry because the receipt rows below add
        ' into them. Without this reset, amounts left in these fields by an earlier run in the
        ' same session would be carried into the first rows printed.
        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlTotalReceitaPrevista = 0
        glfVlTotalReceitaBimestre = 0
        glfVlTotalReceitaPeriodo = 0
        glfVlTotalReceitaAnterior = 0
        glfVlTotalNaoProcAtu = 0
        glfVlTotalNaoProcAnt = 0
        glfVlTotalDespesaOrcada = 0
        glfVlTotalDespesaBimestre = 0
        glfVlTotalDespesaPeriodo = 0
        glfVlTotalDespesaAnterior = 0
        glfLinhaAtualXLS = 0
        glfLinhaProxXLS = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        ' This is the base cell font size. The expense block lowers it to 7 when the final month
        ' is not 12, and nothing restores it, so every block after that also prints at 7.
        glfFonteXLS = 8
        Dim gldDtGeracaoFinal As Date
        gldDtGeracaoFinal = fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio)
        ' The two header strings differ only in the ORIENT tag: 2 when the final month is 12 and 1
        ' otherwise. The same month test is repeated throughout the method to choose the merged
        ' width and the right edge of borders.
        If Val(glfDtMesFinal) = 12 Then
            glbCelulaCabec1 = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:08>"

        Else
            glbCelulaCabec1 = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:08>"
        End If
        ' The right header holds page-of-pages and the print date and time as placeholders inside
        ' the tag string, followed by IMPRESSAOPORPAGINA. The footer text comes from
        ' ObterInformacoesRodape and is appended as a separate tag.
        glbCelulaCabec1 = glbCelulaCabec1 & "<CABECALHODIREITO=" & "Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>" & ">" & "<IMPRESSAOPORPAGINA>"
        glbCelulaCabec1 = glbCelulaCabec1 & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">" & ">"
        ' fugPublicaTB receives the header tags, the exercise as a Short and both period bounds as
        ' strings. Its result glbTB is what the signatory and initialisation calls on the next
        ' line receive.
        glbTB = fugPublicaTB(glbCelulaCabec1, CShort(glbExercicio), 4, 5, 6, CStr(gldDtGeracaoRelatorio), CStr(gldDtGeracaoFinal), glfCdUG)

        ' Writing proceeds when glfGeracaoRelatorio is False. Otherwise both
        ' FugPublicarAssinantesRelatorio and supXLSInicializaRelatorio must succeed; the second is
        ' tested as (Not result) = 0, which holds only for -1 (True), since Not -1 is 0. Because
        ' of AndAlso, initialisation is not attempted when the signatory call returns False, and
        ' then nothing at all is written.
        If Not glfGeracaoRelatorio OrElse (FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.ExcelBR, glbTB) AndAlso (Not supXLSInicializaRelatorio(glfCdRelatorio, glbTB, True)) = 0) Then
            supXLSTratadorEventos(New clsXLSTrataEventos)
            ' Row 2 is the first title row. Each subXLSPulaLinha call advances glfLinhaXLS by the
            ' count given, and every cell, merge and border call below writes at its current
            ' value.
            glfLinhaXLS = 2
            subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, glfLinhaXLS, 1, "C")
            ' The title rows are merged from column 1 to the last report column. In December that
            ' is the value of glfIdPessoalEncargosSociais converted to Short; in every other month
            ' it is column 8.
            If Val(glfDtMesFinal) = 12 Then
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfIdPessoalEncargosSociais))
            Else
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8)
            End If
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C")
            If Val(glfDtMesFinal) = 12 Then
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfIdPessoalEncargosSociais))
            Else
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8)
            End If
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Demonstrativo do Resultado Primário", glfLinhaXLS, 1, "C", , XL_ESTILO.xlNegrito)
            If Val(glfDtMesFinal) = 12 Then
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfIdPessoalEncargosSociais))
            Else
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8)
            End If
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C")
            If Val(glfDtMesFinal) = 12 Then
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfIdPessoalEncargosSociais))
            Else
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8)
            End If
            subXLSPulaLinha(1, glfLinhaXLS)
            ' This builds the period line. When funPeriodoExtenso reports a bimester, the text
            ' runs from month 1 to the final month and names the bimester as the month before the
            ' final one and the final one. With final month 4, funMesExtenso gets 1, 4, 3 and 4. A
            ' single month prints only that month; other ranges print month 1 to the final month
            ' and then the initial and final months.
            If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") <> 0 Then
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))) & " " & Year(glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(CShort(Val(glfDtMesFinal - 1)))) & "-" & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))), glfLinhaXLS, 1, "C")
            Else
                If glfDtMesInicial = glfDtMesFinal Then
                    subXLSImprimeCelula(Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(glbDtMovimento), glfLinhaXLS, 1, "C")
                Else
                    subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))) & " " & Year(glbDtMovimento) & "/Meses " & Trim(funMesExtenso(CShort(Val(glfDtMesInicial)))) & "-" & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))), glfLinhaXLS, 1, "C")
                End If
            End If
            If Val(glfDtMesFinal) = 12 Then
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfIdPessoalEncargosSociais))
            Else
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8)
            End If
            subXLSPulaLinha(2, glfLinhaXLS)
            ' The annex label is merged over columns 1 to 9 in December, or 1 to 7 otherwise. The
            ' unit text is written on the same row by the branch that follows, in the last report
            ' column or in column 8.
            subXLSImprimeCelula("RREO - ANEXO VI(LRF, art. 53, inciso III)", glfLinhaXLS, 1, "E", glfFonteXLS)
            If Val(glfDtMesFinal) = 12 Then
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
            Else
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
            End If


            ' When glfChkMilharesValue is 1 the thousands label is chosen. Otherwise the unit
            ' label goes in the December last column only when the movement year also passes the
            ' year test in the condition, and in column 8 in all other cases.
            If glfChkMilharesValue = 1 Then
                If Val(glfDtMesFinal) = 12 Then
                    subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, CShort(glfIdPessoalEncargosSociais), "D", glfFonteXLS)
                Else
                    subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 8, "D", glfFonteXLS)
                End If
            Else
                If Val(glfDtMesFinal) = 12 And Year(glbDtMovimento) >= 2007 Then
                    subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, CShort(glfIdPessoalEncargosSociais), "D", glfFonteXLS)
                Else
                    subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 8, "D", glfFonteXLS)
                End If
            End If
            subXLSPulaLinha(1, glfLinhaXLS)
            ' glfReceitaDespesa is set to 1 before the first header call and changes to 2 only
            ' before the expense block. Every receipt-side header and detail call made in between
            ' therefore runs while it holds 1.
            glfReceitaDespesa = 1
            ImprimeCabecalhoXLS2015()
            ' This first pass gathers row (I). Only records with Nivel1 = 1 and Nivel2 = 0 are
            ' added, first from snfReceita and then from snfReceitaII, and a null field adds 0.
            ' Each loop leaves its recordset at EOF, so MoveFirst follows when the set has
            ' records; on an empty set the rewind is skipped.
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                End If
                snfReceita.MoveNext()
            Loop
            If snfReceita.RecordCount <> 0 Then
                snfReceita.MoveFirst()
            End If
            While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 0 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)

                End If
                snfReceitaII.MoveNext()
            End While
            If snfReceitaII.RecordCount <> 0 Then
                snfReceitaII.MoveFirst()
            End If
            ' The summed level-0 values become the receipt totals, and the accumulators are then
            ' cleared for the detail rows. The totals also have the application amounts in the
            ' *Aplic fields taken off. For example, a level-0 period sum of 1,000 with
            ' glfVlPeriodoAplic at 150 leaves a period total of 850.
            glfVlTotalReceitaPrevista = glfVlPrevista
            glfVlTotalReceitaBimestre = glfVlBimestre
            glfVlTotalReceitaPeriodo = glfVlPeriodo
            glfVlTotalReceitaAnterior = glfVlAnterior
            ' glfQuadroXLS is set to 1 here, to 2 before the expense block and to 3 before the
            ' fiscal-target block. The header and detail routines called within each block run
            ' while the field holds that block's number.
            glfQuadroXLS = 1
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            glfVlTotalReceitaPrevista = glfVlTotalReceitaPrevista - glfVlPrevistaAplic
            glfVlTotalReceitaBimestre = glfVlTotalReceitaBimestre - glfVlBimestreAplic
            glfVlTotalReceitaPeriodo = glfVlTotalReceitaPeriodo - glfVlPeriodoAplic
            glfVlTotalReceitaAnterior = glfVlTotalReceitaAnterior - glfVlAnteriorAplic
            subXLSImprimeCelula("RECEITAS PRIMÁRIAS CORRENTES(I)", glfLinhaXLS, 1, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
            ' Totals are divided by glfMilhares before printing. Only the forecast, period and
            ' prior-year totals are written, to columns 4, 5 and 6; the bimester total is computed
            ' but not placed on this row. If glfMilhares is 1,000, a period total of 2,500,000
            ' prints as 2,500.
            subXLSImprimeCelula(glfVlTotalReceitaPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfVlTotalReceitaPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfVlTotalReceitaAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSPulaLinha(1, glfLinhaXLS)
            ' The advance has already moved glfLinhaXLS on, so borders are drawn on the row just
            ' written at glfLinhaXLS - 1, across columns 3 to 6.
            subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 6, 0, 0, 0, 1, -4138, 0, 0, 0)
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula("RECEITA TRIBUTÁRIA", glfLinhaXLS, 2, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            ' RECEITA TRIBUTÁRIA collects records with Nivel2 = 1 from both receipt recordsets.
            ' Its label is merged over columns 2 and 3, one column in from the row (I) label,
            ' while the item rows under it start at column 3.
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                End If
                snfReceita.MoveNext()
            Loop
            If snfReceita.RecordCount <> 0 Then
                snfReceita.MoveFirst()
            End If
            While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 1 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                End If
                snfReceitaII.MoveNext()
            End While
            If snfReceitaII.RecordCount <> 0 Then
                snfReceitaII.MoveFirst()
            End If
            ImprimeDetalheXLS2015()
            ' CalculaAnaliticas runs with glfNivel1 = 1, glfNivel2 = 1 and glfCalculaIRRF = -1
            ' before the tax item rows. snfOutras is first read right after this call, so these
            ' field assignments and the call must stay ahead of the IPTU loop.
            glfNivel1 = 1
            glfNivel2 = 1
            glfCalculaIRRF = -1
            CalculaAnaliticas()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            ' Each item row writes its label through IIf on glfGeracaoRelatorio. When it is True
            ' the Portuguese text is written; when it is False the cell receives the second
            ' operand instead, which is a field value or a numeric literal. The item rows below
            ' follow the same pattern.
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "IPTU", glfIdPessoalEncargosSociais), glfLinhaXLS, 3, "E", glfFonteXLS)
            ' IPTU sums the snfOutras records whose cdConta is 1. The ISS, ITBI and IRRF rows
            ' repeat the same scan for cdConta 3, 2 and 4, each after a rewind, so each of these
            ' four rows draws its values from a single cdConta.
            While Not snfOutras.EOF
                If (snfOutras("cdConta").Value = 1) Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                End If
                snfOutras.MoveNext()
            End While
            ImprimeDetalheXLS2015()
            If (snfOutras.RecordCount > 0) Then
                snfOutras.MoveFirst()
            End If
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "ISS", 20), glfLinhaXLS, 3, "E", glfFonteXLS)
            While Not snfOutras.EOF
                If (snfOutras("cdConta").Value = 3) Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                End If
                snfOutras.MoveNext()
            End While
            ImprimeDetalheXLS2015()
            If (snfOutras.RecordCount > 0) Then
                snfOutras.MoveFirst()
            End If
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "ITBI", glfIdOutrasDespesasCorrentes), glfLinhaXLS, 3, "E", glfFonteXLS)
            While Not snfOutras.EOF
                If (snfOutras("cdConta").Value = 2) Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                End If
                snfOutras.MoveNext()
            End While
            If (snfOutras.RecordCount > 0) Then
                snfOutras.MoveFirst()
            End If
            ImprimeDetalheXLS2015()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "IRRF", glfIdDespesasPrimariasCorrentes), glfLinhaXLS, 3, "E", glfFonteXLS)
            While Not snfOutras.EOF
                If (snfOutras("cdConta").Value = 4) Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                End If
                snfOutras.MoveNext()
            End While
            If (snfOutras.RecordCount > 0) Then
                snfOutras.MoveFirst()
            End If
            ImprimeDetalheXLS2015()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Outras Receitas Tributárias", glfIdDespesasDeCapital), glfLinhaXLS, 3, "E", glfFonteXLS)
            ' Outras Receitas Tributárias is computed as a remainder: the full Nivel2 = 1 sum from
            ' both receipt recordsets minus every snfOutras record, whatever its cdConta. With a
            ' level-1 period sum of 1,000 and snfOutras period values totalling 700, the row shows
            ' 300. snfOutras must start at its first record here, which the rewind after the IRRF
            ' row provides.
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                End If
                snfReceita.MoveNext()
            Loop
            While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 1 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                End If
                snfReceitaII.MoveNext()
            End While
            While Not snfOutras.EOF
                glfVlPrevista = glfVlPrevista - IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                glfVlBimestre = glfVlBimestre - IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                glfVlPeriodo = glfVlPeriodo - IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                glfVlAnterior = glfVlAnterior - IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                snfOutras.MoveNext()
            End While

            ImprimeDetalheXLS2015()
            ' After the subtraction snfOutras is closed rather than rewound, while both receipt
            ' recordsets are rewound for the contribution rows. Within this method nothing reopens
            ' snfOutras before the CalculaAnaliticas call with glfNivel2 = 7.
            If (snfReceita.RecordCount <> 0) Then
                snfReceita.MoveFirst()
            End If
            If (snfReceitaII.RecordCount <> 0) Then
                snfReceitaII.MoveFirst()
            End If
            snfOutras.Close()


            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            ' Receita de Contribuição uses Nivel2 = 2 from both receipt recordsets. The same scan
            ' is repeated later as the starting sum for Outras Contribuições.
            subXLSImprimeCelula("Receita de Contribuição", glfLinhaXLS, 2, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 2 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)

                End If
                snfReceita.MoveNext()
            Loop
            If snfReceita.RecordCount <> 0 Then
                snfReceita.MoveFirst()
            End If
            While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 2 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                End If
                snfReceitaII.MoveNext()
            End While
            If snfReceitaII.RecordCount <> 0 Then
                snfReceitaII.MoveFirst()
            End If
            ImprimeDetalheXLS2015()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Receita Previdenciária", glfIdContribuicoes), glfLinhaXLS, 3, "E", glfFonteXLS)
            ' Receita Previdenciária takes every snfPrevidenciaria record without a filter. This
            ' recordset names its forecast field Prevista rather than vlPrevista.
            While Not snfPrevidenciaria.EOF
                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfPrevidenciaria("Prevista").Value), 0, snfPrevidenciaria("Prevista").Value)
                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfPrevidenciaria("vlArrecadadaBim").Value), 0, snfPrevidenciaria("vlArrecadadaBim").Value)
                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfPrevidenciaria("vlArrecadadaPeriodo").Value), 0, snfPrevidenciaria("vlArrecadadaPeriodo").Value)
                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfPrevidenciaria("vlarrecadadaant").Value), 0, snfPrevidenciaria("vlarrecadadaant").Value)
                snfPrevidenciaria.MoveNext()
            End While
            If snfPrevidenciaria.RecordCount <> 0 Then
                snfPrevidenciaria.MoveFirst()
            End If
            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Outras Contribuições", 70), glfLinhaXLS, 3, "E", glfFonteXLS)
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 2 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                End If
                snfReceita.MoveNext()
            Loop
            If snfReceita.RecordCount <> 0 Then
                snfReceita.MoveFirst()
            End If
            While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 2 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                End If
                snfReceitaII.MoveNext()
            End While
            If snfReceitaII.RecordCount <> 0 Then
                snfReceitaII.MoveFirst()
            End If
            ' Outras Contribuições is the Nivel2 = 2 sum less the snfPrevidenciaria values, but
            ' each column is reduced only while its running value is nonzero, checked record by
            ' record. A zero column stays at zero. For example, with a running 100 and records of
            ' 100 and 30, the first record brings it to 0 and the second is skipped, giving 0
            ' rather than -30.
            While Not snfPrevidenciaria.EOF
                If glfVlPrevista <> 0 Then
                    glfVlPrevista = glfVlPrevista - IIf(IsNull(snfPrevidenciaria("Prevista").Value), 0, snfPrevidenciaria("Prevista").Value)
                End If
                If glfVlBimestre <> 0 Then
                    glfVlBimestre = glfVlBimestre - IIf(IsNull(snfPrevidenciaria("vlArrecadadaBim").Value), 0, snfPrevidenciaria("vlArrecadadaBim").Value)
                End If
                If glfVlPeriodo <> 0 Then
                    glfVlPeriodo = glfVlPeriodo - IIf(IsNull(snfPrevidenciaria("vlArrecadadaPeriodo").Value), 0, snfPrevidenciaria("vlArrecadadaPeriodo").Value)
                End If
                If glfVlAnterior <> 0 Then
                    glfVlAnterior = glfVlAnterior - IIf(IsNull(snfPrevidenciaria("vlarrecadadaant").Value), 0, snfPrevidenciaria("vlarrecadadaant").Value)
                End If
                snfPrevidenciaria.MoveNext()
            End While
            If snfPrevidenciaria.RecordCount <> 0 Then
                snfPrevidenciaria.MoveFirst()
            End If
            ImprimeDetalheXLS2015()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0

            subXLSImprimeCelula("Receita Patrimonial Líquida", glfLinhaXLS, 2, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            ' Receita Patrimonial Líquida is the Nivel2 = 3 sum less the *Aplic amounts. The next
            ' two rows print the gross Nivel2 = 3 sum and the *Aplic amounts alone. With a gross
            ' 500 and applications of 120, the three rows read 380, 500 and 120.
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 3 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                End If
                snfReceita.MoveNext()

            Loop
            Do While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 3 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                End If
                snfReceitaII.MoveNext()
            Loop
            glfVlPrevista = glfVlPrevista - glfVlPrevistaAplic
            glfVlBimestre = glfVlBimestre - glfVlBimestreAplic
            glfVlPeriodo = glfVlPeriodo - glfVlPeriodoAplic
            glfVlAnterior = glfVlAnterior - glfVlAnteriorAplic
            ' Both receipt recordsets are rewound only here, after both loops have run, so the
            ' gross rescan for Receita Patrimonial starts from their first records.
            If snfReceita.RecordCount <> 0 Then
                snfReceita.MoveFirst()
            End If
            If snfReceitaII.RecordCount <> 0 Then
                snfReceitaII.MoveFirst()
            End If
            ImprimeDetalheXLS2015()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Receita Patrimonial", 80), glfLinhaXLS, 3, "E", glfFonteXLS)
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 3 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                End If
                snfReceita.MoveNext()
            Loop
            If snfReceita.RecordCount <> 0 Then
                snfReceita.MoveFirst()
            End If
            Do While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 3 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                End If
                snfReceitaII.MoveNext()
            Loop
            If snfReceitaII.RecordCount <> 0 Then
                snfReceitaII.MoveFirst()
            End If

            ImprimeDetalheXLS2015()
            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "(-)Aplicações Financeiras", 90), glfLinhaXLS, 3, "E", glfFonteXLS)
            ' The accumulators were just zeroed, so adding the *Aplic fields makes this row print
            ' exactly those four amounts.
            glfVlPrevista = glfVlPrevista + glfVlPrevistaAplic
            glfVlBimestre = glfVlBimestre + glfVlBimestreAplic
            glfVlPeriodo = glfVlPeriodo + glfVlPeriodoAplic
            glfVlAnterior = glfVlAnterior + glfVlAnteriorAplic
            ImprimeDetalheXLS2015()

            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula("Transferências Correntes", glfLinhaXLS, 2, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            ' Transferências Correntes sums Nivel2 = 7 from both receipt recordsets.
            ' CalculaAnaliticas then runs with glfNivel2 = 7 and glfCalculaIRRF = 0 before the
            ' transfer items read snfOutras again.
            Do While Not snfReceita.EOF
                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                End If
                snfReceita.MoveNext()
            Loop
            If snfReceita.RecordCount <> 0 Then
                snfReceita.MoveFirst()
            End If
            Do While Not snfReceitaII.EOF
                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 7 Then
                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                End If
                snfReceitaII.MoveNext()
            Loop
            If snfReceitaII.RecordCount <> 0 Then
                snfReceitaII.MoveFirst()
            End If
            ImprimeDetalheXLS2015()
            glfNivel1 = 1
            glfNivel2 = 7
            glfCalculaIRRF = 0
            CalculaAnaliticas()


            glfVlPrevista = 0
            glfVlBimestre = 0
            glfVlPeriodo = 0
            glfVlAnterior = 0
            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Cota-Parte do FPM", 100), glfLinhaXLS, 3, "E", glfFonteXLS)

            ' This is the prior-year deduction for the FPM row. It sums vlRealizado - vlReducao
            ' for the year before glbDtMovimento, months up to the final month, idTipo = 2 and
            ' cdConta 1, 10 or 11. The join to RelLRFRCLAnalitica needs cdCategoriaEconomica to
            ' start with 9 and every later digit group to equal cdNivel. cdEntidade must be below
            ' 100, and the QueryEntidadeLRF join and unit filter are added only when glfCdUG is
            ' not 9999.
            glbSQL = "SELECT SUM(vlRealizado-vlReducao) AS vlArrecadadoAnt "
            glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
            If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & ", QueryEntidadeLRF "
            glbSQL = glbSQL & "WHERE 9 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
            glbSQL = glbSQL & "AND val(mid(cdNivel,2,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
            glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1))"
            glbSQL = glbSQL & " AND val(mid(cdNivel,4,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4,1))"
            glbSQL = glbSQL & " AND val(mid(cdNivel,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5,2))"
            glbSQL = glbSQL & " AND val(mid(cdNivel,7,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7,2))"
            glbSQL = glbSQL & " AND val(mid(cdNivel,9,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9,2))"
            glbSQL = glbSQL & " AND idTipo = 2 AND (cdConta = 1 Or cdConta = 10 or cdConta = 11) AND dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes <= " & Val(glfDtMesFinal)
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

            ' The same (Not result) = 0 test as at the start means supCreateRecordset must return
            ' True before glbSnapShot is read. The sum is taken off both glfVlAnterior and
            ' glfTempVlRealizado, and a null sum counts as 0. Everything after this point is
            ' nested inside this branch.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    glfTempVlRealizado = glfTempVlRealizado - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                    glfVlAnterior = glfVlAnterior - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                End If
                glbSnapShot.Close()
                ' InInt checks cdConta against the list 1,10,11, the same accounts the query used.
                ' The row's prior-year value is therefore the snfOutras amount minus that query's
                ' sum.
                While Not snfOutras.EOF
                    If InInt(snfOutras("cdConta").Value, "1,10,11") Then
                        glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                    End If
                    snfOutras.MoveNext()
                End While
                ImprimeDetalheXLS2015()
                If (snfOutras.RecordCount > 0) Then
                    snfOutras.MoveFirst()
                End If
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' The IPVA label is written before its query. That query and the snfOutras scan
                ' both use cdConta = 3.
                subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Cota-Parte do IPVA", glfIdDespesasPrimariasDeCapital), glfLinhaXLS, 3, "E", glfFonteXLS)

                glbSQL = "SELECT SUM(vlRealizado-vlReducao) AS vlArrecadadoAnt "
                glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
                If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & ", QueryEntidadeLRF "
                glbSQL = glbSQL & "WHERE 9 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
                glbSQL = glbSQL & "AND val(mid(cdNivel,2,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
                glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,4,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4,1))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5,2))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,7,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7,2))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,9,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9,2))"
                glbSQL = glbSQL & " AND idTipo = 2 AND (cdConta = 3) AND dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes <= " & Val(glfDtMesFinal)
                If Val(glfCdUG) <> 9999 Then
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                End If
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma)) = 0 Then
                    If Not glbSnapShot.EOF Then
                        glfTempVlRealizado = glfTempVlRealizado - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                        glfVlAnterior = glfVlAnterior - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                    End If

                    glbSnapShot.Close()
                    While Not snfOutras.EOF
                        If snfOutras("cdConta").Value = 3 Then
                            glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                            glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                            glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                            glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                        End If
                        snfOutras.MoveNext()
                    End While
                    ImprimeDetalheXLS2015()
                    If (snfOutras.RecordCount > 0) Then
                        snfOutras.MoveFirst()
                    End If
                    glfVlPrevista = 0
                    glfVlBimestre = 0
                    glfVlPeriodo = 0
                    glfVlAnterior = 0

                    ' The ICMS query, for cdConta = 2, runs before its label is written, unlike
                    ' the other transfer rows. If it fails, neither the ICMS label nor anything
                    ' after it appears.
                    glbSQL = "SELECT SUM(vlRealizado-vlReducao) AS vlArrecadadoAnt "
                    glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
                    If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & ", QueryEntidadeLRF "
                    glbSQL = glbSQL & "WHERE 9 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
                    glbSQL = glbSQL & "AND val(mid(cdNivel,2,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
                    glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,4,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4,1))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5,2))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,7,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7,2))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,9,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9,2))"
                    glbSQL = glbSQL & " AND idTipo = 2 AND cdConta = 2 AND dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes <= " & Val(glfDtMesFinal)
                    If Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                        glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                    End If
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma)) = 0 Then
                        If Not glbSnapShot.EOF Then
                            glfTempVlRealizado = glfTempVlRealizado - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                            glfVlAnterior = glfVlAnterior - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                        End If
                        glbSnapShot.Close()
                        subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Cota-Parte do ICMS", 110), glfLinhaXLS, 3, "E", glfFonteXLS)
                        While Not snfOutras.EOF
                            If (snfOutras("cdConta").Value = 2) Then
                                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                            End If
                            snfOutras.MoveNext()
                        End While
                        If (snfOutras.RecordCount > 0) Then
                            snfOutras.MoveFirst()
                        End If
                        ImprimeDetalheXLS2015()

                        glfVlPrevista = 0
                        glfVlBimestre = 0
                        glfVlPeriodo = 0
                        glfVlAnterior = 0
                        subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Convênios", glfIdReservaDeContigencia), glfLinhaXLS, 3, "E", glfFonteXLS)
                        ' The Convênios query (cdConta = 6) compares the cdNivel digit groups at
                        ' positions 5, 7 and 9 only when a group is nonzero. A group of 00 makes
                        ' the outer IIF yield 1, so any category value is accepted there. A
                        ' nonzero group yields 1 only when the category group is equal, and 2
                        ' otherwise.
                        glbSQL = "SELECT SUM(vlRealizado-vlReducao) AS vlArrecadadoAnt"
                        glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
                        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & ", QueryEntidadeLRF "
                        glbSQL = glbSQL & "WHERE 9 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
                        glbSQL = glbSQL & "AND val(mid(cdNivel,2,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
                        glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1))"
                        glbSQL = glbSQL & " AND val(mid(cdNivel,4,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4,1))"
                        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 5, 2)) > 0, "
                        glbSQL = glbSQL & " IIF(val(mid(cdNivel,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5,2)), 1, 2), 1) "
                        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 7, 2)) > 0, "
                        glbSQL = glbSQL & " IIF(val(mid(cdNivel,7,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7,2)), 1, 2), 1) "
                        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 9, 2)) > 0, "
                        glbSQL = glbSQL & " IIF(val(mid(cdNivel,9,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9,2)), 1, 2), 1) "
                        glbSQL = glbSQL & " AND idTipo = 2 AND cdConta = 6 AND dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes <= " & Val(glfDtMesFinal)
                        If Val(glfCdUG) <> 9999 Then
                            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                        End If
                        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

                        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma)) = 0 Then
                            If Not glbSnapShot.EOF Then
                                glfTempVlRealizado = glfTempVlRealizado - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                                glfVlAnterior = glfVlAnterior - IIf(IsNull(glbSnapShot("vlArrecadadoAnt").Value), 0, glbSnapShot("vlArrecadadoAnt").Value)
                            End If

                            glbSnapShot.Close()
                            While Not snfOutras.EOF
                                If snfOutras("cdConta").Value = 6 Then
                                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                                End If
                                snfOutras.MoveNext()
                            End While
                            ImprimeDetalheXLS2015()
                            If (snfOutras.RecordCount > 0) Then
                                snfOutras.MoveFirst()
                            End If
                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            ' Outras Transferências Correntes is the Nivel2 = 7 total less every
                            ' snfOutras record, then less glfTempVlRealizado. Because that field
                            ' holds the negated deductions, the prior-year column gets them back.
                            ' For example, FPM, IPVA, ICMS and Convênios deductions of 30, 10, 20
                            ' and 5 leave the field at -65, and subtracting -65 adds 65.
                            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Outras Transferências Correntes", glfIdDespesaPrimariaTotal), glfLinhaXLS, 3, "E", glfFonteXLS)
                            Do While Not snfReceita.EOF
                                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then
                                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceita("vlPrevista").Value), 0, snfReceita("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceita("vlArrecadadaBim").Value), 0, snfReceita("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceita("vlArrecadadaPeriodo").Value), 0, snfReceita("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceita("vlarrecadadaant").Value), 0, snfReceita("vlarrecadadaant").Value)
                                End If

                                snfReceita.MoveNext()
                            Loop
                            If snfReceita.RecordCount <> 0 Then
                                snfReceita.MoveFirst()
                            End If
                            Do While Not snfReceitaII.EOF
                                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 7 Then
                                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfReceitaII("vlPrevista").Value), 0, snfReceitaII("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfReceitaII("vlArrecadadaBim").Value), 0, snfReceitaII("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value), 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfReceitaII("vlarrecadadaant").Value), 0, snfReceitaII("vlarrecadadaant").Value)
                                End If
                                snfReceitaII.MoveNext()
                            Loop
                            If snfReceitaII.RecordCount <> 0 Then
                                snfReceitaII.MoveFirst()
                            End If

                            While Not snfOutras.EOF
                                glfVlPrevista = glfVlPrevista - IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                                glfVlBimestre = glfVlBimestre - IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                                glfVlPeriodo = glfVlPeriodo - IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                                glfVlAnterior = glfVlAnterior - IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                                snfOutras.MoveNext()
                            End While
                            glfVlAnterior = glfVlAnterior - glfTempVlRealizado
                            ImprimeDetalheXLS2015()

                            ' snfOutras is closed here and is next read after
                            ' CalculaOutrasReceitas, which runs before any of its records are
                            ' summed for the Demais Receitas Correntes rows.
                            snfOutras.Close()

                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            subXLSImprimeCelula("Demais Receitas Correntes", glfLinhaXLS, 2, "E", glfFonteXLS)
                            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
                            CalculaOutrasReceitas()
                            ' Demais Receitas Correntes adds every record in the set. It therefore
                            ' equals the sum of the two item rows below, which split the same
                            ' records by one test.
                            While Not snfOutras.EOF
                                glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                                glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                                glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                                glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                                snfOutras.MoveNext()
                            End While
                            If (snfOutras.RecordCount > 0) Then
                                snfOutras.MoveFirst()
                            End If
                            ImprimeDetalheXLS2015()

                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Dívida Ativa", 150), glfLinhaXLS, 3, "E", glfFonteXLS)
                            Do While Not snfOutras.EOF
                                ' Dívida Ativa takes records whose Nivel1, Nivel2 and Nivel3
                                ' values, joined as text and read by Val, give 193. Values 1, 9
                                ' and 3 qualify; values 1, 19 and 3 give 1193 and do not. Diversas
                                ' Receitas Correntes takes every record that fails the same test.
                                If Val(snfOutras("Nivel1").Value & snfOutras("Nivel2").Value & snfOutras("Nivel3").Value) = 193 Then
                                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                                End If
                                snfOutras.MoveNext()
                            Loop
                            If (snfOutras.RecordCount > 0) Then
                                snfOutras.MoveFirst()
                            End If
                            ImprimeDetalheXLS2015()

                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Diversas Receitas Correntes", 160), glfLinhaXLS, 3, "E", glfFonteXLS)
                            Do While Not snfOutras.EOF
                                If Val(snfOutras("Nivel1").Value & snfOutras("Nivel2").Value & snfOutras("Nivel3").Value) <> 193 Then
                                    glfVlPrevista = glfVlPrevista + IIf(IsNull(snfOutras("vlPrevista").Value), 0, snfOutras("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + IIf(IsNull(snfOutras("vlArrecadadaBim").Value), 0, snfOutras("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + IIf(IsNull(snfOutras("vlArrecadadaPeriodo").Value), 0, snfOutras("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + IIf(IsNull(snfOutras("vlarrecadadaant").Value), 0, snfOutras("vlarrecadadaant").Value)
                                End If
                                snfOutras.MoveNext()
                            Loop
                            ' The last receipt item is written without rewinding snfOutras, which
                            ' is closed next. The receipt capital rows and the receipt total are
                            ' then written by their own routines.
                            ImprimeDetalheXLS2015()
                            snfOutras.Close()
                            ImprimeReceitasCapitalXLS2015()
                            ImprimeTotalReceita()
                            subXLSPulaLinha(1, glfLinhaXLS)
                            ' This is the page check. glfLinhaAtualXLS and glfLinhaProxXLS hold
                            ' the page numbers of the current row and of the row three below, and
                            ' a nonzero difference counts as True in the If. With 50 rows per
                            ' page, row 48 gives pages 0 and 1 and triggers a new page with a
                            ' header; row 40 gives 0 and 0 and does not.
                            glfReceitaDespesa = 2
                            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                            If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                                subXLSNovaPagina(glfLinhaXLS)
                                ImprimeCabecalhoXLS2015()

                            End If
                            glfQuadroXLS = 2
                            ' Outside December the font drops to 7 for the expense block and stays
                            ' there. In December the expense block always starts on a new page,
                            ' with no header call between that break and ImprimeDespesaXLS2015.
                            If Val(glfDtMesFinal) <> 12 Then

                                glfFonteXLS = 7
                            End If
                            If Val(glfDtMesFinal) = 12 Then
                                subXLSNovaPagina(glfLinhaXLS)
                            End If
                            ' The primary-result row below reads glfVlTotalDespesaOrcada and the
                            ' empenhado and liquidado totals. This method only zeroes or never
                            ' assigns these fields, so their values come from state present after
                            ' these expense calls.
                            ImprimeDespesaXLS2015()
                            ImprimeTotalDespesa2015()
                            subXLSPulaLinha(1, glfLinhaXLS)
                            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                            If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                                subXLSNovaPagina(glfLinhaXLS)
                                ImprimeCabecalhoXLS2015()
                            End If

                            Dim vlSuperavit As Decimal = 0
                            Dim gcTemp As String = ""
                            ' strDsEmenta picks the cdEmenta list by the municipality's state. SC,
                            ' PR and ES each have their own list, and any other state uses the
                            ' default list. The chosen list is pasted as an IN clause into both
                            ' balance queries.
                            If (glbUFPrefeitura = "SC") Then
                                strDsEmenta = "(13,52,56)"
                            ElseIf (glbUFPrefeitura = "PR") Then
                                strDsEmenta = "(1,2,7,8,13,14)"
                            ElseIf (glbUFPrefeitura = "ES") Then
                                strDsEmenta = "(3)"
                            Else
                                strDsEmenta = "(13,52,62)"
                            End If

                            ' The first balance query takes the net supplementary, special and
                            ' extraordinary credits for the chosen ementas and the listed
                            ' cdHistoricoSistema codes. It keeps movement months up to the final
                            ' month and adds the unit filter unless glfCdUG is 9999. COALESCE
                            ' turns an empty sum into 0, and a null value is treated as 0 again
                            ' when read.
                            gcTemp = "SELECT COALESCE(SUM(vlCreditoSuplementarMenosEstorno) + SUM(vlCreditoEspecialMenosEstorno) + SUM(vlCreditoExtraordinarioMenosEstorno),0) AS vlSuperavit "
                            gcTemp &= " FROM DATAVIEW_SALDO_DESPESA WHERE cdEmenta IN " & strDsEmenta
                            gcTemp &= " AND DATAVIEW_SALDO_DESPESA.cdHistoricoSistema IN (402,403,404,406,407,408) "
                            gcTemp &= " AND Month(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & Val(glfDtMesFinal)
                            If Val(glfCdUG) <> 9999 Then
                                gcTemp &= " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = " & Val(glfCdUG)
                            End If
                            If (Not supCreateRecordset(gcTemp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfTemp)) = 0 Then
                                If Not snfTemp.EOF Then
                                    vlSuperavit = IIf(IsNull(snfTemp("vlSuperavit").Value), 0, snfTemp("vlSuperavit").Value)
                                End If
                                snfTemp.Close()

                                ' The second query adds the same credit sum restricted to expense
                                ' lines whose Despesa has idTipoDotacao 4 or 5. It is further
                                ' limited by the NOT EXISTS clause over the same view, with the
                                ' same ementa, history and month filters, matched on unit,
                                ' sequence and expense. Its result is added to vlSuperavit, and
                                ' the rest of the report runs only if it succeeds.
                                gcTemp = "SELECT COALESCE(SUM(vlCreditoSuplementarMenosEstorno) + SUM(vlCreditoEspecialMenosEstorno) + SUM(vlCreditoExtraordinarioMenosEstorno),0) AS vlReabCredAdicionalRealizado "
                                gcTemp &= "   FROM DATAVIEW_SALDO_DESPESA  "
                                gcTemp &= "  WHERE cdEmenta IN " & strDsEmenta
                                gcTemp &= " AND EXISTS(SELECT 1 FROM Despesa D WHERE D.idTipoDotacao IN (4,5) "
                                gcTemp &= "            AND DATAVIEW_SALDO_DESPESA.cdDespesa = D.cdDespesa) "
                                gcTemp &= " AND DATAVIEW_SALDO_DESPESA.cdHistoricoSistema IN (402,403,404,406,407,408) "
                                gcTemp &= " AND Month(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & Val(glfDtMesFinal)
                                If Val(glfCdUG) <> 9999 Then
                                    gcTemp &= " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = " & Val(glfCdUG)
                                End If
                                gcTemp &= " AND NOT EXISTS (SELECT 1  FROM DATAVIEW_SALDO_DESPESA SALDODESPB"
                                gcTemp &= "                 WHERE cdEmenta IN " & strDsEmenta
                                gcTemp &= "                 AND SALDODESPB.cdHistoricoSistema IN (402,403,404,406,407,408)"
                                gcTemp &= "                 AND Month(SALDODESPB.dtMovimento) <= " & Val(glfDtMesFinal)
                                gcTemp &= "                 AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = SALDODESPB.cdUnidadeGestora"
                                gcTemp &= "                 AND DATAVIEW_SALDO_DESPESA.nrSequencia = SALDODESPB.nrSequencia"
                                gcTemp &= "                 AND DATAVIEW_SALDO_DESPESA.cdDespesa = SALDODESPB.cdDespesa)"
                                If (Not supCreateRecordset(gcTemp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfTemp)) = 0 Then
                                    If Not snfTemp.EOF Then
                                        vlSuperavit = vlSuperavit + IIf(IsNull(snfTemp("vlReabCredAdicionalRealizado").Value), 0, snfTemp("vlReabCredAdicionalRealizado").Value)
                                    End If
                                    snfTemp.Close()

                                    ' In the RESULTADO PRIMÁRIO row, column 4 is forecast receipt
                                    ' less budgeted expense, and columns 5 and 6 are period and
                                    ' prior-year receipt less committed (empenhado) expense.
                                    ' Column 8 is prior-year receipt less liquidated expense.
                                    ' Column 7 prints ObterValorResultadoPrimarioAteBim, with
                                    ' glfResultadoPrimarioAteBim set just before to period receipt
                                    ' less liquidated expense, for example 900 - 850 = 50.
                                    subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "RESULTADO PRIMÁRIO(XIX)=(VII-XVIII)", 110), glfLinhaXLS, 1, "E", glfFonteXLS)
                                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                                    subXLSImprimeCelula((glfVlTotalReceitaPrevista - glfVlTotalDespesaOrcada) / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    subXLSImprimeCelula((glfVlTotalReceitaPeriodo - glfVlTotalDespesaEmpenhadoPeriodo) / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    subXLSImprimeCelula((glfVlTotalReceitaAnterior - glfVlTotalDespesaEmpenhadoAnterior) / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    glfResultadoPrimarioAteBim = (glfVlTotalReceitaPeriodo - glfVlTotalDespesaLiquidadoPeriodo)
                                    subXLSImprimeCelula(ObterValorResultadoPrimarioAteBim / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    subXLSImprimeCelula((glfVlTotalReceitaAnterior - glfVlTotalDespesaLiquidadoAnterior) / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    subXLSPulaLinha(1, glfLinhaXLS)
                                    ' Borders on the row just written run from column 1 to the
                                    ' December last column, or to column 8 in other months.
                                    subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, CShort(IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8)), 12, -4138, 0, 1, -4138, 0, 0, 0)
                                    ' The same three-row page check runs before and after the
                                    ' blank separator row. Either position can therefore start a
                                    ' new page with a repeated header.
                                    glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                    glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                    If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                                        subXLSNovaPagina(glfLinhaXLS)
                                        ImprimeCabecalhoXLS2015()
                                    End If

                                    subXLSPulaLinha(1, glfLinhaXLS)
                                    glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                    glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                    If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                                        subXLSNovaPagina(glfLinhaXLS)
                                        ImprimeCabecalhoXLS2015()
                                    End If

                                    ' SALDOS DE EXERCÍCIOS ANTERIORES prints vlSuperavit in
                                    ' columns 5 and 7 only, leaving columns 4, 6 and 8 empty.
                                    subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "SALDOS DE EXERCÍCIOS ANTERIORES", glfIdDespesasPrimariasDeCapital), glfLinhaXLS, 1, "E", glfFonteXLS)
                                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                                    subXLSImprimeCelula(vlSuperavit / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    subXLSImprimeCelula(vlSuperavit / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    subXLSPulaLinha(1, glfLinhaXLS)
                                    subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, CShort(IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8)), 12, -4138, 0, 1, -4138, 0, 0, 0)
                                    glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                    glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                    If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                                        subXLSNovaPagina(glfLinhaXLS)
                                        ImprimeCabecalhoXLS2015()
                                    End If


                                    ' This starts the fiscal-target block. glfVlPrevista is zeroed
                                    ' here because it is the fallback target value below when the
                                    ' query finds no row.
                                    glfQuadroXLS = 3
                                    subXLSPulaLinha(1, glfLinhaXLS)
                                    glfVlPrevista = 0
                                    subXLSImprimeCelula("DISCRIMINAÇÃO DA META FISCAL", glfLinhaXLS, 1, "C", glfFonteXLS)
                                    If Val(glfDtMesFinal) = 12 Then
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                    Else
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                                    End If
                                    ' The value-column heading goes in the last report column when
                                    ' glfGeracaoRelatorio is True, and in column 3 otherwise.
                                    ' Outside December a shorter caption is used.
                                    If Val(glfDtMesFinal) = 12 Then
                                        subXLSImprimeCelula("VALOR CORRENTE", glfLinhaXLS, CShort(IIf(glfGeracaoRelatorio, glfIdPessoalEncargosSociais, 3)), "C", glfFonteXLS)
                                    Else
                                        subXLSImprimeCelula("VL. CORRENTE", glfLinhaXLS, CShort(IIf(glfGeracaoRelatorio, 8, 3)), "C", glfFonteXLS)
                                    End If
                                    subXLSPulaLinha(1, glfLinhaXLS)
                                    subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, CShort(IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8)), 12, -4138, 0, 1, -4138, 0, 0, 0)
                                    glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                    glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                    If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                                        subXLSNovaPagina(glfLinhaXLS)
                                        ImprimeCabecalhoXLS2015()
                                    End If

                                    Dim vlResultadoPrimarioMetaFixada As Decimal
                                    ' The fixed target is read from the RelLRFResultadoNominal row
                                    ' with idNivel = 98; with no row, the zeroed glfVlPrevista
                                    ' gives 0. The value is kept in
                                    ' glfResultadoPrimarioMetaFixada, while the printed cell comes
                                    ' from ObterValorResultadoPrimarioMetaVlrCorrente.
                                    glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal "
                                    glbSQL = glbSQL & " WHERE idNivel = 98"

                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma)) = 0 Then
                                        If Not glbSnapShot.EOF Then
                                            vlResultadoPrimarioMetaFixada = glbSnapShot("VlMes").Value
                                        Else
                                            vlResultadoPrimarioMetaFixada = glfVlPrevista
                                        End If
                                        glfResultadoPrimarioMetaFixada = vlResultadoPrimarioMetaFixada
                                        ' In December the target caption fits on one row merged
                                        ' over columns 1 to 9, with the value beside it. In other
                                        ' months the caption is split, with EXERCÍCIO DE
                                        ' REFERÊNCIA on the next row, and one border call covers
                                        ' both rows.
                                        If Val(glfDtMesFinal) = 12 Then

                                            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "META DE RESULTADO PRIMÁRIO FIXADA NO ANEXO DE METAS FISCAIS DA LDO P/O EXERCÍCIO DE REFERÊNCIA", glfIdPessoalEncargosSociais), glfLinhaXLS, 1, "E", glfFonteXLS)
                                            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, glfIdPessoalEncargosSociais, 12, -4138, 0, 1, -4138, 0, 0, 0)
                                            subXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, glfIdPessoalEncargosSociais, 8, -4138, 0, 0, 0, 0, 0, 0)

                                            subXLSImprimeCelula(ObterValorResultadoPrimarioMetaVlrCorrente / glfMilhares, glfLinhaXLS, CShort(IIf(glfGeracaoRelatorio, glfIdPessoalEncargosSociais, 3)), "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                        Else
                                            subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "META DE RESULTADO PRIMÁRIO FIXADA NO ANEXO DE METAS FISCAIS DA LDO P/O", glfIdPessoalEncargosSociais), glfLinhaXLS, 1, "E", glfFonteXLS)
                                            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                                            subXLSImprimeCelula(ObterValorResultadoPrimarioMetaVlrCorrente / glfMilhares, glfLinhaXLS, CShort(IIf(glfGeracaoRelatorio, 8, 3)), "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                            subXLSPulaLinha(1, glfLinhaXLS)
                                            subXLSImprimeCelula("EXERCÍCIO DE REFERÊNCIA", glfLinhaXLS, 1, "E", glfFonteXLS)
                                            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                                            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 8, 12, -4138, 0, 1, -4138, 0, 0, 0)

                                        End If
                                        subXLSPulaLinha(1, glfLinhaXLS)

                                        ' The closing text comes from ParametrosRelatorio in the
                                        ' CP database for this report code. If that query fails,
                                        ' the method exits at once, skipping column widths, page
                                        ' setup and finalisation. Only a non-null dsTextoFinal
                                        ' that is not blank after Trim is written, justified and
                                        ' merged across the full width.
                                        If glfGeracaoRelatorio Then
                                            subXLSPulaLinha(1, glfLinhaXLS)
                                            'Imprime Comentário Final
                                            glbSQL = "SELECT * FROM ParametrosRelatorio "
                                            glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio
                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma)) <> 0 Then
                                                Exit Sub
                                            End If
                                            If Not glbSnapShot.EOF Then
                                                If Not IsNull(glbSnapShot("dsTextoFinal").Value) AndAlso VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                                                    subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", glfFonteXLS, , , , , "S", , , True)
                                                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8)), , True)
                                                    subXLSPulaLinha(1, glfLinhaXLS)
                                                End If
                                            End If
                                            glbSnapShot.Close()
                                        End If

                                        ' fugImprimeInformacaoAdicionalRelatorio receives the
                                        ' period, the current row, the last column and a numeric
                                        ' argument that depends on the month. When it returns
                                        ' False, ImprimeComentarioFinal writes the closing comment
                                        ' instead.
                                        If glfGeracaoRelatorio Then
                                            If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.ExcelBR,
                                        VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio),
                                        fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio),
                                        glfLinhaXLS,
                                        CShort(IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8)),
                                        Nothing,
                                        CShort(IIf(Val(glfDtMesFinal) = 12, 192, 111))) Then
                                                ImprimeComentarioFinal()
                                            End If
                                            ' The column-width loop reuses glfLinhaXLS as the
                                            ' column index. Afterwards the field holds the last
                                            ' column plus one rather than a row, so code added
                                            ' after this point must not treat it as the current
                                            ' row. Columns 1 and 2 get 1, column 3 gets a value
                                            ' that depends on the month, and the others get 0.
                                            For glfLinhaXLS = 1 To CInt(IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8))
                                                If glfLinhaXLS = 1 Or glfLinhaXLS = 2 Then
                                                    subXLSAjustaColuna(CShort(glfLinhaXLS), 1)
                                                ElseIf glfLinhaXLS = 3 Then
                                                    subXLSAjustaColuna(CShort(glfLinhaXLS), CDbl(IIf(Val(glfDtMesFinal) = 12, glfIdDespesasPrimariasCorrentes, glfIdOutrasDespesasCorrentes)))
                                                Else
                                                    subXLSAjustaColuna(CShort(glfLinhaXLS), 0)
                                                End If
                                            Next
                                            ' Margins and orientation come from the glbnr* fields,
                                            ' and subXLSFinalizaRelatorio with glbQuebraPagina is
                                            ' the last call. Both run only when
                                            ' glfGeracaoRelatorio is True.
                                            subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)
                                            subXLSFinalizaRelatorio(glbQuebraPagina, , , , True)
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
