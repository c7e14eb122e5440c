' Builds spreadsheet sections of a report annex, writing at the shared row cursor locLinXLS and
' scaling amounts by locMilhares with the mask locMascara. funRestosAPagarTabela reads
' RelLRFRestosPagar twice through the shared recordset snpRelatorio, sums amounts per group, and
' only then writes one bordered seven-column table. The two teaching-maintenance functions each
' print a preceding report, start a new page, print a common header, and then print body sections
' whose result decides their return value. The global flag glbRelatorioCancelado is checked during
' accumulation and before any output.
Option Strict Off
Option Explicit On

Imports Torravo.SF
Imports Torravo.CO
Imports SULibrary
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Returns 0 if either query cannot be opened or the report was cancelled, and -1 only after
    ''' the whole table has been written; nothing is written to the sheet until both queries have
    ''' been read.
    ''' </summary>
    Private Function funRestosAPagarTabela() As Short

        ' Currency accumulators for rows with idPoder 2 or 3, printed under "Poder Executivo"; VB
        ' starts them at zero, so an empty result prints zeros.
        Dim locVlInscProc@
        Dim locVlCanceladoProc@
        Dim locVlPagoProc@
        Dim locVlInscNaoProc@
        Dim locVlCanceladoNaoProc@
        Dim locVlPagoNaoProc@

        ' Same six sums for rows with idPoder 1, printed under "Poder Legislativo".
        Dim locVlInscEncerramento@
        Dim locVlCanceladoEncerramento@
        Dim locVlPagoEncerramento@
        Dim locVlInscEncerramentoNaoProc@
        Dim locVlCanceladoEncerramentoNaoProc@
        Dim locVlPagoEncerramentoNaoProc@

        ' Set first so that every early Exit Function reports failure.
        funRestosAPagarTabela = 0

        glbSQL = "SELECT * FROM RelLRFRestosPagar"
        ' Uses dtMes <= final month rather than a range, so every month up to and including the
        ' final one is summed; BETWEEN is inclusive, so both 2 and 3 match.
        glbSQL = glbSQL & " Where idPoder BETWEEN 2 AND 3 And dtMes <= " & Val(glfDtMesFinal)

        ' On failure the function leaves with 0 before touching the sheet.
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.dbOpenDynaset, _
                              glbPlataforma, _
                              snpRelatorio) Then Exit Function

        Do While Not snpRelatorio.EOF '---------------------------------------------------------------------------
            ' Cancelling stops summing; the partial sums are never printed because the output
            ' block checks the same flag.
            If glbRelatorioCancelado Then Exit Do

            ' Processed inscription is the sum of two opening-balance fields, e.g. 100 + 20 adds
            ' 120 to the running total.
            locVlInscProc = locVlInscProc + (snpRelatorio("vlSaldoAnteriorProc").Value + snpRelatorio("vlSaldoAnteriorRefProc").Value)
            locVlCanceladoProc = locVlCanceladoProc + snpRelatorio("vlCanceladoProc").Value
            locVlPagoProc = locVlPagoProc + snpRelatorio("VlPagoProc").Value
            locVlInscNaoProc = locVlInscNaoProc + snpRelatorio("vlSaldoAnteriorNaoProc").Value
            locVlCanceladoNaoProc = locVlCanceladoNaoProc + snpRelatorio("VlCanceladoNaoProc").Value
            locVlPagoNaoProc = locVlPagoNaoProc + snpRelatorio("vlPagoNaoProc").Value

            snpRelatorio.MoveNext()

        Loop

        ' Closed here because snpRelatorio is reopened for the second query.
        snpRelatorio.Close()

        glbSQL = "SELECT * FROM RelLRFRestosPagar"
        glbSQL = glbSQL & " Where idPoder = 1 And dtMes <= " & Val(glfDtMesFinal)

        ' A failure here also returns 0 with no sheet output, since the first group's sums are
        ' only kept in locals.
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.dbOpenDynaset, _
                              glbPlataforma, _
                              snpRelatorio) Then Exit Function

        Do While Not snpRelatorio.EOF '---------------------------------------------------------------------------
            If glbRelatorioCancelado Then Exit Do

            locVlInscEncerramento = locVlInscEncerramento + (snpRelatorio("vlSaldoAnteriorProc").Value + snpRelatorio("vlSaldoAnteriorRefProc").Value)
            locVlCanceladoEncerramento = locVlCanceladoEncerramento + snpRelatorio("vlCanceladoProc").Value
            locVlPagoEncerramento = locVlPagoEncerramento + snpRelatorio("VlPagoProc").Value
            locVlInscEncerramentoNaoProc = locVlInscEncerramentoNaoProc + snpRelatorio("vlSaldoAnteriorNaoProc").Value
            locVlCanceladoEncerramentoNaoProc = locVlCanceladoEncerramentoNaoProc + snpRelatorio("VlCanceladoNaoProc").Value
            locVlPagoEncerramentoNaoProc = locVlPagoEncerramentoNaoProc + snpRelatorio("vlPagoNaoProc").Value

            snpRelatorio.MoveNext()

        Loop

        snpRelatorio.Close()

        ' Checked after both loops, so a cancel during either query suppresses the whole table and
        ' leaves the result at 0.
        If Not glbRelatorioCancelado Then

            ' Draws the outer border of the first header row across columns 1 to 7; label text
            ' spans merged columns 1–3 and the four value columns are 4 Inscrição, 5 Cancelamento,
            ' 6 Pagamento, 7 Saldo.
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlNenhum, 0, 0)

            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("MOVIMENTAÇÃO DOS RESTOS A PAGAR", locLinXLS, 1, "C", 8, , , , , "C")

            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3) 'Mescla célula

            subXLSImprimeCelula("Inscrição", locLinXLS, 4, "C", 8)
            subXLSImprimeCelula("Cancelamento", locLinXLS, 5, "C", 8)
            subXLSImprimeCelula("Pagamento", locLinXLS, 6, "C", 8)
            subXLSImprimeCelula("Saldo", locLinXLS, 7, "C", 8)

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            ' Second header row completes the captions of columns 5 to 7 under the first row's
            ' captions.
            subXLSImprimeCelula("até o bimestre", locLinXLS, 5, "C", 8)
            subXLSImprimeCelula("até o bimestre", locLinXLS, 6, "C", 8)
            subXLSImprimeCelula("a Pagar", locLinXLS, 7, "C", 8)

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            ' Section caption is merged across columns 1–3, while the borders below start at
            ' column 3, leaving columns 1–2 of body rows without inner borders.
            subXLSImprimeCelula("POR PODER E MINISTÉRIO PÚBLICO", locLinXLS, 1, "E", 8)

            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3) 'Mescla célula

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("RESTOS A PAGAR PROCESSADOS", locLinXLS, 2, "E", 8)

            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3) 'Mescla célula

            ' The processed subtotal row combines both groups, so it always equals the sum of the
            ' Executivo and Legislativo rows printed next.
            subXLSImprimeCelula((locVlInscProc + locVlInscEncerramento) / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlCanceladoProc + locVlCanceladoEncerramento) / locMilhares, locLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlPagoProc + locVlPagoEncerramento) / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            ' Saldo is inscription minus cancellation minus payment over both groups, e.g. 120
            ' inscribed, 10 cancelled and 30 paid give 80 before division by locMilhares.
            locVlCalculo = locVlInscProc + locVlInscEncerramento
            locVlCalculo = locVlCalculo - (locVlCanceladoProc + locVlCanceladoEncerramento)
            locVlCalculo = locVlCalculo - (locVlPagoProc + locVlPagoEncerramento)

            ' Unlike the other Saldo cells, this value is passed through Format6 with the mask
            ' before being handed to the cell writer.
            subXLSImprimeCelula(Format6(locVlCalculo / locMilhares, locMascara, 0, 0), locLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            ' Executivo rows use only the idPoder 2–3 sums; its Saldo is computed inline with the
            ' same formula as the subtotal.
            subXLSImprimeCelula("Poder Executivo", locLinXLS, 2, "E", 8, XL_ESTILO.xlNegrito)

            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3) 'Mescla célula

            subXLSImprimeCelula(locVlInscProc / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula(locVlCanceladoProc / locMilhares, locLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula(locVlPagoProc / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlInscProc - (locVlCanceladoProc + locVlPagoProc)) / locMilhares, locLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            ' Legislativo rows use only the idPoder 1 sums.
            subXLSImprimeCelula("Poder Legislativo", locLinXLS, 2, "E", 8, XL_ESTILO.xlNegrito)

            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3) 'Mescla célula

            subXLSImprimeCelula(locVlInscEncerramento / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula(locVlCanceladoEncerramento / locMilhares, locLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula(locVlPagoEncerramento / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlInscEncerramento - (locVlCanceladoEncerramento + locVlPagoEncerramento)) / locMilhares, locLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            ' The non-processed section repeats the processed layout with the NaoProc sums.
            subXLSImprimeCelula("RESTOS A PAGAR NÃO-PROCESSADOS", locLinXLS, 1, "E", 8)

            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3) 'Mescla célula

            subXLSImprimeCelula((locVlInscNaoProc + locVlInscEncerramentoNaoProc) / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlCanceladoNaoProc + locVlCanceladoEncerramentoNaoProc) / locMilhares, locLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlPagoNaoProc + locVlPagoEncerramentoNaoProc) / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            ' Same Saldo formula as the processed subtotal, over both groups' non-processed sums.
            locVlCalculo = locVlInscNaoProc + locVlInscEncerramentoNaoProc
            locVlCalculo = locVlCalculo - (locVlCanceladoNaoProc + locVlCanceladoEncerramentoNaoProc)
            locVlCalculo = locVlCalculo - (locVlPagoNaoProc + locVlPagoEncerramentoNaoProc)

            subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Poder Executivo", locLinXLS, 2, "E", 8, XL_ESTILO.xlNegrito)

            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3) 'Mescla célula

            ' Executivo non-processed amounts come from the idPoder 2–3 group only.
            subXLSImprimeCelula((locVlInscNaoProc / locMilhares), locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlCanceladoNaoProc / locMilhares), locLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlPagoNaoProc / locMilhares), locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlInscNaoProc - (locVlCanceladoNaoProc + locVlPagoNaoProc)) / locMilhares, locLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Poder Legislativo", locLinXLS, 2, "E", 8, XL_ESTILO.xlNegrito)

            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3) 'Mescla célula

            ' Legislativo non-processed amounts come from the idPoder 1 group only.
            subXLSImprimeCelula(locVlInscEncerramentoNaoProc / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula(locVlCanceladoEncerramentoNaoProc / locMilhares, locLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula(locVlPagoEncerramentoNaoProc / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)
            subXLSImprimeCelula((locVlInscEncerramentoNaoProc - (locVlCanceladoEncerramentoNaoProc + locVlPagoEncerramentoNaoProc)) / locMilhares, locLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            subXLSPulaLinha(1, locLinXLS)

            ' TOTAL adds all four sums per column, so each cell equals the processed subtotal plus
            ' the non-processed subtotal above it.
            subXLSImprimeCelula("TOTAL", locLinXLS, 1, "E", 8)

            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3) 'Mescla célula


            locVlCalculo = locVlInscProc + locVlInscNaoProc + locVlInscEncerramento + locVlInscEncerramentoNaoProc
            subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            locVlCalculo = locVlCanceladoProc + locVlCanceladoNaoProc + locVlCanceladoEncerramento + locVlCanceladoEncerramentoNaoProc
            subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            locVlCalculo = locVlPagoProc + locVlPagoNaoProc + locVlPagoEncerramento + locVlPagoEncerramentoNaoProc
            subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            ' Recomputed from all twelve sums, e.g. inscriptions 200, cancellations 15 and
            ' payments 60 give a total Saldo of 125 before scaling.
            locVlCalculo = locVlInscProc + locVlInscNaoProc + locVlInscEncerramento + locVlInscEncerramentoNaoProc
            locVlCalculo = locVlCalculo - (locVlCanceladoProc + locVlCanceladoNaoProc + locVlCanceladoEncerramento + locVlCanceladoEncerramentoNaoProc)
            locVlCalculo = locVlCalculo - (locVlPagoProc + locVlPagoNaoProc + locVlPagoEncerramento + locVlPagoEncerramentoNaoProc)
            subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlNumero, locMascara)

            ' Closes the table with both outer and inner borders on the TOTAL row.
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlBordaTudo, -4138, 0)

            ' Advances the shared cursor so the next section starts on a fresh row.
            subXLSPulaLinha(1, locLinXLS)

            ' -1 signals success to the caller.
            funRestosAPagarTabela = -1

        End If

    End Function

    ''' <summary>
    ''' Returns -1 only when ImprimeMinimoAnual25 returns True, otherwise 0; the preceding report
    ''' and header are printed in either case.
    ''' </summary>
    Private Function funManutencaoEnsino2007() As Short

        Dim locMesInicial As String
        Dim locMesFinal As String

        ' Month values are converted to strings because the report routine takes them as strings.
        locMesInicial = CStr(glfDtMesInicial)
        locMesFinal = CStr(glfDtMesFinal)
        funManutencaoEnsino2007 = 0

        ' Prints the preceding report first, then starts a new page at locLinXLS so the header and
        ' sections begin on a fresh page.
        ImprimeRelatorio2015(False, locMesInicial, locMesFinal, CStr(9999), 6)

        subXLSNovaPagina(locLinXLS)

        ImprimeCabecalhoManutencaoEnsino2007()
        ' The FUNDEB sections print only if the minimum-annual section succeeds.
        If ImprimeMinimoAnual25() Then
            ' For exercises up to 2017 an extra FUNDEB section is printed before the one common to
            ' all years.
            If glbExercicio <= 2017 Then
                ImprimeFundeb60FundamentalMedio()
            End If
            ImprimeFundeb60InfantilFundamental()
            funManutencaoEnsino2007 = -1
        End If

    End Function

    ''' <summary>
    ''' Boolean counterpart of funManutencaoEnsino2007: its result mirrors
    ''' funImprimeManutencaoEnsino2021.
    ''' </summary>
    Private Function funManutencaoEnsino2021() As Boolean

        Dim locMesInicial As String
        Dim locMesFinal As String

        locMesInicial = CStr(glfDtMesInicial)
        locMesFinal = CStr(glfDtMesFinal)

        ' glfAnexo8MSC chooses between the two variants of the preceding report; both receive the
        ' same arguments.
        If glfAnexo8MSC Then
            ImprimeRelatorio2021(False, locMesInicial, locMesFinal, CStr(9999), 8)
        Else
            ImprimeRelatorio2021_Sem_MSC(False, locMesInicial, locMesFinal, CStr(9999), 8)
        End If

        ' Starts a new page after the preceding report, as in funManutencaoEnsino2007, and reuses
        ' the same header routine.
        subXLSNovaPagina(locLinXLS)

        ImprimeCabecalhoManutencaoEnsino2007()
        ' The header and preceding report are printed even when the body fails, so a False result
        ' can follow partial output.
        If (Not funImprimeManutencaoEnsino2021()) Then
            funManutencaoEnsino2021 = False
        Else
            funManutencaoEnsino2021 = True
        End If

    End Function

End Class
