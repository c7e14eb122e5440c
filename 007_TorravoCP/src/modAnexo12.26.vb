' Builds the Anexo 12 spreadsheet table of restos a pagar liquidados by expense category, and
' prints the report's explanatory note under it. ImprimeRPProcessadosNPLiquidados walks the 60
' module-level category slots and writes one row per category code. While it does so it fills
' three nine-slot sums: current codes, capital codes and a grand total. It then goes back and
' writes those sums into subtitle rows it left empty. It also adds an optional intraorçamentárias
' row, and in XML mode it copies the sums into glfCRestos. Both methods move the shared row cursor
' locLinhaXLS, so each block lands below the last one printed.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao


Imports System.Math
Imports SULibrary
Imports SULibrary.modSutil
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modSuporte
Imports VBLibrary.DAORecordset

Partial Public Module modAnexo12

#Region "Variaveis Globais"

#End Region
#Region "Variáveis do Ecel"

#End Region
#Region "XML"
#End Region
#Region "Notas explicativas"
#End Region

    ''' <summary>
    ''' Writes the header, then one row per category with columns 4–8 (prior, reference, paid,
    ''' cancelled, balance). Subtitle rows are printed label-only and their row numbers are kept,
    ''' because their column values are only known after the loop has summed every category.
    ''' </summary>
    Private Sub ImprimeRPProcessadosNPLiquidados()

        Dim ImprimiuIntra As Boolean
        Dim locLinhaInicial As Integer
        Dim locLinhaResultado As Integer
        ' Slots 1–9 line up with the nine per-category arrays summed below (1 prior, 2 reference,
        ' 3 cancelled, 4 paid, 5–9 the other amounts); slot 0 is never used.
        Dim locRestosProcessados(9) As Decimal
        Dim locRestosNaoProcessados(9) As Decimal
        Dim locRSPPessoalEncargos As String = ""
        Dim locRSPJurosEncargos As String = ""
        Dim locRSPOutrasDespesas As String = ""
        Dim locRSPInvestimentos As String = ""
        Dim locRSPInversoes As String = ""
        Dim locRSPAmortizacao As String = ""
        Dim locTotalRSPNaoProcessados As String = ""


        ' locTotalExecutivo is module-level, so it is zeroed here or a second run would add onto
        ' the previous report's totals.
        For locIndice = 1 To 9
            locTotalExecutivo(locIndice) = 0
            locRestosProcessados(locIndice) = 0
            locRestosNaoProcessados(locIndice) = 0
        Next

        ' Labels take merged columns 1–3 and values take columns 4–8, so borders span columns 1 to
        ' 8.
        locnrColunaFinal = 8

        CabecalhoRestosProcessadosNaoProcessadosLiquidados()


        If glfSeparaQuadrosRestosProcENaoProc Then
            glfQuadroXML = enumQuadrosAnexo12.QuadroV
        Else
            glfQuadroXML = enumQuadrosAnexo12.QuadroIII
        End If

        ' The "Despesas Correntes (I)" row number is saved in locLinhaInicial; the code 31–33 sums
        ' are written into it after the loop.
        subXLSImprimeCelula("Despesas Correntes (I)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO)
        locLinhaInicial = locLinhaXLS

        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        subXLSPulaLinha(1, locLinhaXLS)
        ' subXLSPulaLinha has already advanced the cursor, so locLinhaXLS - 1 is the row just
        ' written.
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, locnrColunaFinal, XL_BORDAEXTERNA.BORDA_EXTERNA_DUPLA, 2, , XL_BORDAINTERNA.BORDA_INTERNA_FINA)

        ImprimiuIntra = False

        ' Slots with a code of zero or less are skipped. The capital subtitle is inserted once,
        ' before the first code above 33, so codes 31–33 must come before 44–46 in the slots for
        ' rows to land under the right heading.
        For locContador = 1 To 60
            If loccdCategoria(locContador) > 0 Then
                If loccdCategoria(locContador) > 33 And ImprimiuIntra = False Then
                    subXLSImprimeCelula("Despesas de Capital (II)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO)
                    ' Keeps the capital subtitle row so the code 44–46 sums can be written into it
                    ' at the end.
                    locLinhaResultado = locLinhaXLS
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    subXLSPulaLinha(1, locLinhaXLS)
                    subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, locnrColunaFinal, XL_BORDAEXTERNA.BORDA_EXTERNA_DUPLA, 2, , XL_BORDAINTERNA.BORDA_INTERNA_FINA)
                    ImprimiuIntra = True
                End If
                ' With glfRetornaNivelNoSQL the first column gets identifier keys instead of
                ' display text; the same choice is remade on every row.
                If glfRetornaNivelNoSQL Then
                    locRSPPessoalEncargos = "RSPProcesLiqPessoalEncarSociais"
                    locRSPJurosEncargos = "RSPProcesLiqJurosEncarDividas"
                    locRSPOutrasDespesas = "RSPProcesLiqOutrasDespCorrentes"
                    locRSPInvestimentos = "RSPProcesLiqInvestimentos"
                    locRSPInversoes = "RSPProcesLiqInverFinanceira"
                    locRSPAmortizacao = "RSPProcesLiqAmortizaDivida"
                Else
                    locRSPPessoalEncargos = "Pessoal e Encargos Sociais"
                    locRSPJurosEncargos = "Juros e Encargos da Dívida"
                    locRSPOutrasDespesas = "Outras Despesas Correntes"
                    locRSPInvestimentos = "Investimentos"
                    locRSPInversoes = "Inversões Financeiras"
                    locRSPAmortizacao = "Amortização da Dívida"
                End If
                ' A code outside 31–33 and 44–46 gets no label, but its values are still printed
                ' and still added to locTotalExecutivo.
                Select Case loccdCategoria(locContador)
                    Case 31
                        subXLSImprimeCelula(locRSPPessoalEncargos, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , XL_FORMATO.XL_FORMATO_TEXTO, , , 2)
                    Case 32
                        subXLSImprimeCelula(locRSPJurosEncargos, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , XL_FORMATO.XL_FORMATO_TEXTO, , , 2)
                    Case 33
                        subXLSImprimeCelula(locRSPOutrasDespesas, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , XL_FORMATO.XL_FORMATO_TEXTO, , , 2)
                    Case 44
                        subXLSImprimeCelula(locRSPInvestimentos, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , XL_FORMATO.XL_FORMATO_TEXTO, , , 2)
                    Case 45
                        subXLSImprimeCelula(locRSPInversoes, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , XL_FORMATO.XL_FORMATO_TEXTO, , , 2)
                    Case 46
                        subXLSImprimeCelula(locRSPAmortizacao, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , XL_FORMATO.XL_FORMATO_TEXTO, , , 2)
                End Select
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                ' Every amount is divided by locValor to scale it for display, so locValor must
                ' not be zero.
                subXLSImprimeCelula(locVlExercAntExecutivo(locContador) / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlExercRefExecutivo(locContador) / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlProcPagExecutivo(locContador) / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlCancelProcExecutivo(locContador) / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , locMascaraXLS)
                ' The balance is forced to 0 once payments reach prior plus reference. Example:
                ' prior 100 + reference 50 with 150 paid prints 0; with 120 paid and 10 cancelled
                ' it prints 150 − 10 − 120 = 20.
                If locVlProcPagExecutivo(locContador) >= (locVlExercAntExecutivo(locContador) + locVlExercRefExecutivo(locContador)) Then
                    subXLSImprimeCelula(0, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , locMascaraXLS)
                Else
                    subXLSImprimeCelula(((locVlExercAntExecutivo(locContador) + locVlExercRefExecutivo(locContador)) - locVlCancelProcExecutivo(locContador) - locVlProcPagExecutivo(locContador)) / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC, , , , , locMascaraXLS)
                End If

                subXLSPulaLinha(1, locLinhaXLS)
                subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 8, XL_BORDAEXTERNA.BORDA_EXTERNA_DUPLA, 2, , XL_BORDAINTERNA.BORDA_INTERNA_FINA)

                ' Codes 31–33 feed the current-expense sums that fill the "Despesas Correntes (I)"
                ' row.
                If loccdCategoria(locContador) = 31 Or loccdCategoria(locContador) = 32 Or loccdCategoria(locContador) = 33 Then


                    locRestosProcessados(1) = locRestosProcessados(1) + locVlExercAntExecutivo(locContador)
                    locRestosProcessados(2) = locRestosProcessados(2) + locVlExercRefExecutivo(locContador)
                    locRestosProcessados(3) = locRestosProcessados(3) + locVlCancelProcExecutivo(locContador)
                    locRestosProcessados(4) = locRestosProcessados(4) + locVlProcPagExecutivo(locContador)
                    locRestosProcessados(5) = locRestosProcessados(5) + locVlInscrExecutivo(locContador)
                    locRestosProcessados(6) = locRestosProcessados(6) + locVlCancelExecutivo(locContador)
                    locRestosProcessados(7) = locRestosProcessados(7) + locVlProcPagExecutivoNProc(locContador)
                    locRestosProcessados(8) = locRestosProcessados(8) + locVlInscrAntExecutivo(locContador)
                    locRestosProcessados(9) = locRestosProcessados(9) + locvlLiquidadoExecutivo(locContador)


                End If

                ' Codes 44–46 feed the sums that fill the "Despesas de Capital (II)" row.
                If loccdCategoria(locContador) = 44 Or loccdCategoria(locContador) = 45 Or loccdCategoria(locContador) = 46 Then

                    locRestosNaoProcessados(1) = locRestosNaoProcessados(1) + locVlExercAntExecutivo(locContador)
                    locRestosNaoProcessados(2) = locRestosNaoProcessados(2) + locVlExercRefExecutivo(locContador)
                    locRestosNaoProcessados(3) = locRestosNaoProcessados(3) + locVlCancelProcExecutivo(locContador)
                    locRestosNaoProcessados(4) = locRestosNaoProcessados(4) + locVlProcPagExecutivo(locContador)
                    locRestosNaoProcessados(5) = locRestosNaoProcessados(5) + locVlInscrExecutivo(locContador)
                    locRestosNaoProcessados(6) = locRestosNaoProcessados(6) + locVlCancelExecutivo(locContador)
                    locRestosNaoProcessados(7) = locRestosNaoProcessados(7) + locVlProcPagExecutivoNProc(locContador)
                    locRestosNaoProcessados(8) = locRestosNaoProcessados(8) + locVlInscrAntExecutivo(locContador)
                    locRestosNaoProcessados(9) = locRestosNaoProcessados(9) + locvlLiquidadoExecutivo(locContador)


                End If

                ' The grand total takes every category with a positive code, whether or not it got
                ' a label.
                locTotalExecutivo(1) += locVlExercAntExecutivo(locContador)
                locTotalExecutivo(2) += locVlExercRefExecutivo(locContador)
                locTotalExecutivo(3) += locVlCancelProcExecutivo(locContador)
                locTotalExecutivo(4) += locVlProcPagExecutivo(locContador)
                locTotalExecutivo(5) += locVlInscrExecutivo(locContador)
                locTotalExecutivo(6) += locVlCancelExecutivo(locContador)
                locTotalExecutivo(7) += locVlProcPagExecutivoNProc(locContador)
                locTotalExecutivo(8) += locVlInscrAntExecutivo(locContador)
                locTotalExecutivo(9) += locvlLiquidadoExecutivo(locContador)

            End If
        Next


        'RESTOS PAGOS INTRA-ORÇAMENTARIOS
        If glfFormaApresentarIntra = 1 And glfDespesaIntraRestosNProc.Count > 0 Then
            ' This row goes only into locTotalExecutivo, not into the current or capital sums, so
            ' total (IV) includes it but the subtitle rows do not. With movement year Y, column 4
            ' sums InscrProcExercAnt where dtAnoEmissao < Y−1, and column 5 sums InscrProcExercRef
            ' where dtAnoEmissao ≥ Y−1.
            subXLSImprimeCelula("Despesas (Intraorçamentárias) (III)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            '4) RESTOS A PAGAR PROCESSADOS (NO EXERCÍCIO ANTERIOR OU SEM O ANO COMO REFERÊNCIA)
            subXLSImprimeCelula(glfDespesaIntraRestosNProc.SumWhere("InscrProcExercAnt", "dtAnoEmissao < " & CStr(Year(VariaveisGlobais.glbDtMovimento) - 1)) / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
            locTotalExecutivo(1) += glfDespesaIntraRestosNProc.SumWhere("InscrProcExercAnt", "dtAnoEmissao < " & CStr(Year(VariaveisGlobais.glbDtMovimento) - 1))
            '5) RESTOS A PAGAR PROCESSADOS (NO EXERCÍCIO REFERENCIA)

            subXLSImprimeCelula(glfDespesaIntraRestosNProc.SumWhere("InscrProcExercRef", "dtanoemissao >= " & CStr(Year(VariaveisGlobais.glbDtMovimento) - 1)) / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
            locTotalExecutivo(2) += glfDespesaIntraRestosNProc.SumWhere("InscrProcExercRef", "dtanoemissao >= " & CStr(Year(VariaveisGlobais.glbDtMovimento) - 1))

            '6) RESTOS A PAGAR PROCESSADOS (NO EXERCÍCIO)
            Dim locRestosPago As Decimal
            ' Paid is PagoProc wherever it is positive, plus RetidoProc only for rows with nothing
            ' paid, so a row is never counted under both.
            locRestosPago = glfDespesaIntraRestosNProc.SumWhere("PagoProc", "PagoProc > 0")
            locRestosPago += glfDespesaIntraRestosNProc.SumWhere("RetidoProc", "PagoProc = 0 AND RetidoProc > 0")
            subXLSImprimeCelula(locRestosPago / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
            locTotalExecutivo(4) += locRestosPago

            '7) RESTOS A PAGAR PROCESSADOS (NO EXERCÍCIO)
            subXLSImprimeCelula(glfDespesaIntraRestosNProc.SumWhere("CanceladoProc", "1=1") / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
            ' Cancelled goes into slot 3 and paid into slot 4, the same slot order the category
            ' loop uses, so the total row's column mapping stays valid.
            locTotalExecutivo(3) += glfDespesaIntraRestosNProc.SumWhere("CanceladoProc", "1=1")

            '8) RESTOS A PAGAR PROCESSADOS A PAGAR
            subXLSImprimeCelula(((glfDespesaIntraRestosNProc.SumWhere("InscrProcExercAnt", "dtAnoEmissao < " & CStr(Year(VariaveisGlobais.glbDtMovimento) - 1)) + glfDespesaIntraRestosNProc.SumWhere("InscrProcExercRef", "dtanoemissao >= " & CStr(Year(VariaveisGlobais.glbDtMovimento) - 1))) - locRestosPago - glfDespesaIntraRestosNProc.SumWhere("CanceladoProc", "1=1")) / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
            ' Borders go on the current row before the cursor advances, the reverse of the order
            ' used for category rows.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.BORDA_EXTERNA_DUPLA, 2, , XL_BORDAINTERNA.BORDA_INTERNA_FINA)
            subXLSPulaLinha(1, locLinhaXLS)
        End If

        'IMPRIME TOTAL

        If glfRetornaNivelNoSQL Then
            ' The total label depends on whether the intraorçamentárias block counts as a third
            ' section: modes 2 and 3 print "(III) = (I + II)", any other mode prints "(IV) = (I +
            ' II + III)".
            locTotalRSPNaoProcessados = "TotalExecuRSPNaoProcessado"
        Else
            If glfFormaApresentarIntra = 3 Or glfFormaApresentarIntra = 2 Then
                locTotalRSPNaoProcessados = "TOTAL (III) = (I + II)"
            Else
                locTotalRSPNaoProcessados = "TOTAL (IV) = (I + II + III)"
            End If
        End If

        subXLSImprimeCelula(locTotalRSPNaoProcessados, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , XL_FORMATO.XL_FORMATO_TEXTO, , , 0)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        ' Each column is written three times: to the current row, to the capital row and to the
        ' total row. Columns 4 and 5 take slots 1 and 2, column 6 takes slot 4 (paid), column 7
        ' takes slot 3 (cancelled), and column 8 is 1 + 2 − 3 − 4 with no clamp.
        subXLSImprimeCelula(locRestosProcessados(1) / locValor, locLinhaInicial, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locRestosNaoProcessados(1) / locValor, locLinhaResultado, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locTotalExecutivo(1) / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locRestosProcessados(2) / locValor, locLinhaInicial, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locRestosNaoProcessados(2) / locValor, locLinhaResultado, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locTotalExecutivo(2) / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locRestosProcessados(4) / locValor, locLinhaInicial, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locRestosNaoProcessados(4) / locValor, locLinhaResultado, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locTotalExecutivo(4) / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locRestosProcessados(3) / locValor, locLinhaInicial, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locRestosNaoProcessados(3) / locValor, locLinhaResultado, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(locTotalExecutivo(3) / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(((locRestosProcessados(1) + locRestosProcessados(2)) - locRestosProcessados(3) - locRestosProcessados(4)) / locValor, locLinhaInicial, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(((locRestosNaoProcessados(1) + locRestosNaoProcessados(2)) - locRestosNaoProcessados(3) - locRestosNaoProcessados(4)) / locValor, locLinhaResultado, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)
        subXLSImprimeCelula(((locTotalExecutivo(1) + locTotalExecutivo(2)) - locTotalExecutivo(3) - locTotalExecutivo(4)) / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_SUBTITULO, , , , , locMascaraXLS)

        ' In XML mode, glfCRestos.Index is set to 10 for the current sums and to 14 for the
        ' capital sums. Fields 3–7 are filled in the same order as spreadsheet columns 4–8; slots
        ' 5–9 and the grand total are not exported here.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then


            glfCRestos.Index = 10
            glfCRestos.Field(3).AsCurrency = locRestosProcessados(1)
            glfCRestos.Field(4).AsCurrency = locRestosProcessados(2)
            glfCRestos.Field(5).AsCurrency = locRestosProcessados(4)
            glfCRestos.Field(6).AsCurrency = locRestosProcessados(3)
            glfCRestos.Field(7).AsCurrency = (locRestosProcessados(1) + locRestosProcessados(2)) - locRestosProcessados(3) - locRestosProcessados(4)


            glfCRestos.Index = 14

            glfCRestos.Field(3).AsCurrency = locRestosNaoProcessados(1)
            glfCRestos.Field(4).AsCurrency = locRestosNaoProcessados(2)
            glfCRestos.Field(5).AsCurrency = locRestosNaoProcessados(4)
            glfCRestos.Field(6).AsCurrency = locRestosNaoProcessados(3)
            glfCRestos.Field(7).AsCurrency = (locRestosNaoProcessados(1) + locRestosNaoProcessados(2)) - locRestosNaoProcessados(3) - locRestosNaoProcessados(4)


            ' Leaves glfCRestos on its last entry after the two writes.
            glfCRestos.MoveLast()


        End If
        ' The total row gets a medium outer border to set it apart from the double-bordered rows
        ' above it.
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, locnrColunaFinal, XL_BORDAEXTERNA.BORDA_EXTERNA_MEDIA, 2, , XL_BORDAINTERNA.BORDA_INTERNA_FINA)

    End Sub

    ''' <summary>
    ''' Loads the explanatory note stored for report 103, the current exercise, LDO version 0 and
    ''' apuração 0. It prints the note across columns parColIni to parColFim; with no stored note,
    ''' it prints the label with empty text.
    ''' </summary>
    Private Sub subImprimeNotasExplicativas(parColIni As Short, parColFim As Short)

        ' The filter is built by string concatenation, with glbExercicio inserted as it stands.
        glbSQL = "Select * from LDONotasExplicativas"

        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & "NrRelatorio = " & 103 & " and "
        glbSQL = glbSQL & "DtAnoLDO = " & glbExercicio & " and "
        glbSQL = glbSQL & "NrVersaoLDO = 0 and "
        glbSQL = glbSQL & "SqApuracao = 0"

        Dim locRecordNotas As DAORecordset
        ' Not applied to supCreateRecordset's result and then compared to 0 is true when the call
        ' returns True (−1). On any other result nothing is printed, not even the label.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.eTPDynaset, glbPlataforma, locRecordNotas)) = 0 Then
            If Not locRecordNotas.EOF Then
                ' Only the first matching record's note is used; any further records are ignored.
                locNotaExplicativa = locRecordNotas("dsNotaExplicativa").Value
                subXLSPulaLinha(1, locLinhaXLS)
                ' funImprimeNotaExplicativa is given the cursor already moved down one row,
                ' leaving a blank line between the table and the note.
                funImprimeNotaExplicativa("NOTA EXPLICATIVA: ", locNotaExplicativa, parColIni, parColFim)
                subXLSAgrupaCelulas(locLinhaXLS, parColIni, locLinhaXLS, parColFim, 0, True)

                locRecordNotas.Close()
            Else
                ' With no stored note, the merged area and the bare label are still printed, so
                ' the report always shows the note heading.
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSAgrupaCelulas(locLinhaXLS, parColIni, locLinhaXLS, parColFim, 0, True)
                subXLSImprimeCelula("NOTA EXPLICATIVA: ", locLinhaXLS, parColIni, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_DADO_TEXTO_REC)
                locRecordNotas.Close()
                Exit Sub
            End If
        End If

    End Sub

End Module
