' Builds the automatic remaining-payables (Restos a Pagar) part of Annex 12.
' ImprimeRestosAPagarAutomatico resets the shared per-category accumulator arrays and runs the
' non-processed remaining-payables query into snpRelatorio. It then adds each row into the
' Executivo arrays, with consecutive rows of the same category sharing one slot index. When
' intra-budget expense is shown apart, a second query fills glfDespesaIntraRestosNProc. Only after
' the arrays are filled does ImprimeRPAutomaticoXLS print the two sections, and it releases that
' container afterwards.
Imports VB = Microsoft.VisualBasic

Imports System.Math


Imports Microsoft.VisualBasic.FileIO

Imports VBLibrary
Imports VBLibrary.clsManipulaTexto
Imports VBLibrary.VB6

Imports SULibrary
Imports SULibrary.modGeral
Imports SULibrary.modTextBox
Imports SULibrary.modSUSQL
Imports SULibrary.periodo

Imports SUControls

Imports System.Xml.XPath
Imports System.Xml.Serialization

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.SQLConstantsPPA
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados

Imports CP.CPUtils
Imports JALVIVIK.Xbrl.App
Imports VBLibrary.Log


Partial Public Module modAnexo12

    'Livro RREO - Anexo 12 - Restos a Pagar Automático
    Private Sub ImprimeRestosAPagarAutomatico()
        Dim locSQL As String
        Dim rs As DAORecordset
        Dim I As Short
        Dim locFiltro As String = ""

        ' ReDim without Preserve allocates new arrays, so nothing from an earlier report survives;
        ' Executivo arrays get bounds 0 to 100, Legislativo arrays 0 to 1 and the four total
        ' arrays 0 to 9.
        ReDim loccdCategoria(100)
        ReDim loccdOrgaoExecutivo(100)
        ReDim locdsOrgaoExecutivo(100)
        ReDim locVlExercAntExecutivo(100)
        ReDim locVlExercRefExecutivo(100)
        ReDim locVlProcPagExecutivo(100)
        ReDim locVlProcPagExecutivoNProc(100)
        ReDim locVlInscrExecutivo(100)
        ReDim locVlCancelExecutivo(100)
        ReDim locVlCancelProcExecutivo(100)
        ReDim locVlInscrAntExecutivo(100)
        ReDim locvlLiquidadoExecutivo(100)

        ReDim loccdOrgaoLegislativo(1)
        ReDim locVlExercAntLegislativo(1)
        ReDim locVlExercRefLegislativo(1)
        ReDim locVlProcPagLegislativo(1)
        ReDim locVlProcPagLegislativoNProc(1)
        ReDim locVlInscrLegislativo(1)
        ReDim locVlCancelLegislativo (1)
        ReDim locVlCancelProcLegislativo(1)
        ReDim locVlInscrAntLegislativo(1)
        ReDim locvlLiquidadoLegislativo(1)

        ReDim locTotalExecutivo(9)
        ReDim locTotalLegislativo(9)
        ReDim locTotalIndireta(9)
        ReDim locTotalGeral(9)

        glfDespesaIntraRestosNProc = New clsContainer

        ' Slots 1 to 60 are set explicitly, with descriptions becoming a single space instead of
        ' Nothing; the I < 2 and I <= 9 guards keep the index inside the smaller Legislativo and
        ' total arrays.
        For I = 1 To 60
            If I < 2 Then
                loccdOrgaoLegislativo(I) = 0
                locVlExercAntLegislativo(I) = 0
                locVlExercRefLegislativo(I) = 0
                locVlProcPagLegislativo(I) = 0
                locVlProcPagLegislativoNProc(I) = 0
                locVlInscrLegislativo(I) = 0
                locVlCancelLegislativo(I) = 0
                locVlCancelProcExecutivo(I) = 0
                locVlInscrAntLegislativo(I) = 0
                locvlLiquidadoLegislativo(I) = 0
            End If

            If I <= 9 Then
                locTotalExecutivo(I) = 0
                locTotalLegislativo(I) = 0
                locTotalIndireta(I) = 0
            End If

            loccdOrgaoExecutivo(I) = 0
            locdsOrgaoExecutivo(I) = " "
            locVlExercAntExecutivo(I) = 0
            locVlExercRefExecutivo(I) = 0
            locVlProcPagExecutivo(I) = 0
            locVlProcPagExecutivoNProc(I) = 0
            locVlInscrExecutivo(I) = 0
            locVlCancelExecutivo(I) = 0
            locVlCancelProcExecutivo(I) = 0
            locVlInscrAntExecutivo(I) = 0
            locvlLiquidadoExecutivo(I) = 0
        Next

        ' For institution type 1, from 2005 onward and outside RS, the RPPS management units are
        ' queried, and a failed query ends the report before anything is printed.
        If glbTipoInstituicao = 1 And Year(glbDtMovimento) >= 2005 And glbUFPrefeitura <> "RS" Then
            locSQL = "Select * From UnidadeGestora Where idRPPS = 'S'"
            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rs) Then Exit Sub
        End If

        locFiltro = ""
        ' Modes 1 and 3 leave intra-budget rows out of the main query: the expense nature is
        ' stripped of dots and trimmed, and characters 3-4 are compared with '91'; for example
        ' "3.3.91.39.00" becomes "33913900", whose characters 3-4 are "91", so it is excluded.
        If glfFormaApresentarIntra = 3 Or glfFormaApresentarIntra = 1 Then
            locFiltro = " AND SUBSTRING(LTrim(Replace(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(EMPENHO.idNaturezaDespesaRestos), '.', '')), 3, 2) <> '91' "
        End If

        locSQL = funMontaSQL_RestosNProcessados(locFiltro)

        ' The result set goes into snpRelatorio, which the accumulation loop below reads; a failed
        ' query exits before any page is started.
        If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, SULibrary.modSUSQL.glbPlataforma, snpRelatorio) Then Exit Sub

        ' Only mode 1 loads the complementary '91' rows into glfDespesaIntraRestosNProc, so mode 3
        ' drops them entirely while mode 1 keeps them apart.
        If glfFormaApresentarIntra = 1 Then
            locFiltro = " AND SUBSTRING(LTrim(Replace(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(EMPENHO.idNaturezaDespesaRestos), '.', '')), 3, 2) = '91' "

            locSQL = funMontaSQL_RestosNProcessados(locFiltro)
            If Not glfDespesaIntraRestosNProc.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                Exit Sub
            End If
        End If

        'Imprime o Relatório

        I = 1

        ' A new spreadsheet page is opened at locLinhaXLS before the printing routines write any
        ' rows.
        Call subXLSNovaPagina(locLinhaXLS)

        ' With no rows, slot 1 still receives category 34 instead of staying at 0, while all its
        ' values remain zero.
        If snpRelatorio.EOF Then
            loccdCategoria(I) = 34
        End If

        ' Only categories 31, 32, 33, 44, 45 and 46 are accumulated, and the slot index advances
        ' only when the next row's category differs from the current slot's, so rows must arrive
        ' grouped by category or one category will span several slots.
        Do While Not snpRelatorio.EOF
            If (snpRelatorio("cdCategoriaRestos").Value = 31 Or _
                snpRelatorio("cdCategoriaRestos").Value = 32 Or _
                snpRelatorio("cdCategoriaRestos").Value = 33 _
                Or snpRelatorio("cdCategoriaRestos").Value = 44 _
                Or snpRelatorio("cdCategoriaRestos").Value = 45 _
                Or snpRelatorio("cdCategoriaRestos").Value = 46) Then

                ' locVlLiquidadoAnt is cleared for every accepted row.
                locVlLiquidadoAnt = 0
                loccdCategoria(I) = snpRelatorio("cdCategoriaRestos").Value

                '24/11/2014
                If snpRelatorio("dtAnoEmissao").Value < Year(glbDtMovimento) - 1 Then
                    ' Rows issued before the previous year go to the earlier-years processed
                    ' column, and the rest go to the reference-year column; with a movement year
                    ' of 2024, an emission in 2022 adds InscrProcExercAnt, while 2023 or 2024 adds
                    ' InscrProcExercRef.
                    locVlExercAntExecutivo(I) = locVlExercAntExecutivo(I) + snpRelatorio("InscrProcExercAnt").Value
                Else
                    locVlExercRefExecutivo(I) = locVlExercRefExecutivo(I) + snpRelatorio("InscrProcExercRef").Value
                End If

                'Obs: A Critica do Ativo não Circulante do SPI estão cobrando que o total de resto a pagar liquidado deve ser próximo do total de resto
                '     a pagar não processados acrescidos das parcelas já pagas
                '             Cobrança para inclusão no SPI do Valor Inscrito Liquidado e de Pagamentos sobre Restos a Pagar Não-Processados Liquidados

                '29/08/2018 - Coluna Liquidado
                locvlLiquidadoExecutivo(I) = locvlLiquidadoExecutivo(I) + If(IsNull(snpRelatorio("vlLiquidado").Value), 0, snpRelatorio("vlLiquidado").Value)

                '29/08/2018 - Coluna Pago
                '*****************************************
                locvlPagoNProcessado = 0

                ' Null payment columns count as zero; locvlPagoNProcessado is reset for each row
                ' and holds only that row's non-processed paid amount.
                If If(IsNull(snpRelatorio("PagoProc").Value), 0, snpRelatorio("PagoProc").Value) > 0 Then
                    locVlProcPagExecutivo(I) = locVlProcPagExecutivo(I) + snpRelatorio("PagoProc").Value
                End If

                If If(IsNull(snpRelatorio("PagoNaoProc").Value), 0, snpRelatorio("PagoNaoProc").Value) > 0 Then
                    locVlProcPagExecutivoNProc(I) = locVlProcPagExecutivoNProc(I) + snpRelatorio("PagoNaoProc").Value
                    locvlPagoNProcessado = locvlPagoNProcessado + snpRelatorio("PagoNaoProc").Value
                End If

                ' A retained amount counts as paid only when the matching paid column is zero;
                ' PagoProc 0 with RetidoProc 150 adds 150, but PagoProc 100 with RetidoProc 150
                ' adds only 100.
                If If(IsNull(snpRelatorio("RetidoProc").Value), 0, snpRelatorio("RetidoProc").Value) > 0 And
                   If(IsNull(snpRelatorio("PagoProc").Value), 0, snpRelatorio("PagoProc").Value) = 0 Then
                    locVlProcPagExecutivo(I) = locVlProcPagExecutivo(I) + snpRelatorio("RetidoProc").Value
                End If

                If If(IsNull(snpRelatorio("RetidoNaoProc").Value), 0, snpRelatorio("RetidoNaoProc").Value) > 0 And
                   If(IsNull(snpRelatorio("PagoNaoProc").Value), 0, snpRelatorio("PagoNaoProc").Value) = 0 Then
                    locVlProcPagExecutivoNProc(I) = locVlProcPagExecutivoNProc(I) + snpRelatorio("RetidoNaoProc").Value
                    locvlPagoNProcessado = locvlPagoNProcessado + snpRelatorio("RetidoNaoProc").Value
                End If
                '*****************************************

                'Processados não Pagos - Saldo Anterior - Inscrição Não Processados
                If snpRelatorio("dtAnoEmissao").Value = Year(glbDtMovimento) - 1 Then
                    ' Non-processed inscription is counted only for rows issued in the previous
                    ' year, and older rows feed inscrnaoprocant below, from 2008 onward.
                    locVlInscrExecutivo(I) = locVlInscrExecutivo(I) + snpRelatorio("InscrNaoProc").Value
                End If

                If Year(glbDtMovimento) >= 2008 And snpRelatorio("dtAnoEmissao").Value < Year(glbDtMovimento) - 1 Then
                    locVlInscrAntExecutivo(I) = locVlInscrAntExecutivo(I) + snpRelatorio("inscrnaoprocant").Value
                End If

                ' Cancellations are split by kind: processed ones go to locVlCancelProcExecutivo
                ' and non-processed ones to locVlCancelExecutivo.
                If If(IsNull(snpRelatorio("CanceladoProc").Value), 0, snpRelatorio("CanceladoProc").Value) > 0 Then
                    locVlCancelProcExecutivo(I) = locVlCancelProcExecutivo(I) + snpRelatorio("CanceladoProc").Value
                End If

                If If(IsNull(snpRelatorio("CanceladoNaoProc").Value), 0, snpRelatorio("CanceladoNaoProc").Value) > 0 Then
                    locVlCancelExecutivo(I) = locVlCancelExecutivo(I) + snpRelatorio("CanceladoNaoProc").Value
                End If

                'Desenvolvimento 7817 - Método Antigo
                locSaldoEstornoLiqRestos = 0

                ' The balance is the part of the liquidation reversals not covered by
                ' non-processed cancellations: a reversal of 500 with a cancellation of 200 gives
                ' 300, with 600 it stays 0, and with no cancellation it is 500.
                If If(IsNull(snpRelatorio("EstornoLiqRestos").Value), 0, snpRelatorio("EstornoLiqRestos").Value) > 0 Then
                    If If(IsNull(snpRelatorio("CanceladoNaoProc").Value), 0, snpRelatorio("CanceladoNaoProc").Value) > 0 Then
                        If snpRelatorio("CanceladoNaoProc").Value < snpRelatorio("EstornoLiqRestos").Value Then
                            locSaldoEstornoLiqRestos = snpRelatorio("EstornoLiqRestos").Value - snpRelatorio("CanceladoNaoProc").Value
                        End If
                    Else
                        locSaldoEstornoLiqRestos = snpRelatorio("EstornoLiqRestos").Value
                    End If
                End If

            End If

            ' The cursor moves first, so the category check compares the next row with the slot
            ' that was just filled.
            snpRelatorio.MoveNext()

            If Not snpRelatorio.EOF Then
                If loccdCategoria(I) <> snpRelatorio("cdCategoriaRestos").Value Then
                    I = I + 1
                End If
            End If
        Loop
        ' The recordset is closed before printing, so the printing routines work only from the
        ' accumulated arrays and the intra-budget container.
        snpRelatorio.Close()

        Call ImprimeRPAutomaticoXLS()
    End Sub

    ''' <summary>
    ''' glfQuadroXML is set back to qNENHUM before each section, so neither section starts with a
    ''' block selection left over from the previous one.
    ''' </summary>
    Private Sub ImprimeRPAutomaticoXLS()

        glfQuadroXML = enumQuadrosAnexo12.qNENHUM
        ImprimeRPNaoProcessados()

        glfQuadroXML = enumQuadrosAnexo12.qNENHUM
        ImprimeRPProcessadosNPLiquidados()

        ' The intra-budget container is released after both sections, so every new print has to
        ' rebuild it through ImprimeRestosAPagarAutomatico.
        glfDespesaIntraRestosNProc = Nothing

    End Sub

End Module
