' Wraps the SULibrary worksheet routines so the same report-building code can either draw a
' spreadsheet or fill data sets. Each wrapper checks glfGeracaoRelatorio: when true it passes
' every argument through unchanged; when false, formatting calls do nothing, row skips only move
' the caller's counter, and cell writes go through subInsereContainer into the data set chosen by
' glfQuadroXLS. Two functions also build SQL WHERE fragments that, from exercise year 2018,
' exclude the program held in glfProgramaReservaRPPS.
Imports SulLibrary

Partial Public Class clsSICONFI_RREO_ANEXO02

    'EXCEL

    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)

        ' Both branches advance parLinha, because it is ByRef and callers keep using it as the
        ' next row to write.
        If glfGeracaoRelatorio Then

            SULibrary.supXLSPulaLinha(parIncremento, parLinha)

        Else

            ' Without a worksheet the counter must still move, so cells sent later through
            ' subXLSImprimeCelula get the same row numbers in both modes; for example row 10 with
            ' increment 2 becomes 12.
            parLinha = parLinha + parIncremento

        End If

    End Sub

    ''' <summary>
    ''' Only parConteudo, parLinha and parColuna matter outside report mode; the other arguments are
    ''' styling for the worksheet.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, _
                                    ByVal parLinha As Integer, _
                                    ByVal parColuna As Short, _
                                    Optional ByVal parAlinhamento As String = "", _
                                    Optional ByVal parTamFonte As Short = 0, _
                                    Optional ByVal parEstiloFonte As SULibrary.XL_ESTILO = 0, _
                                    Optional ByVal parNomeFonte As String = "", _
                                    Optional ByVal parCorFonte As SULibrary.enuIndiceCores = 0, _
                                    Optional ByVal parCorFundo As SULibrary.enuIndiceCores = 0, _
                                    Optional ByVal parAlinhaVertical As String = "", _
                                    Optional ByVal parFormato As SULibrary.XL_FORMATO = 0, _
                                    Optional ByVal parFormatoPersonalizado As String = "", _
                                    Optional ByVal parRetornoAutomatico As Boolean = False, _
                                    Optional ByVal parRecuo As Short = 0)

        ' In report mode the cell is drawn with all styling options, and no data set is touched.
        If glfGeracaoRelatorio Then

            SULibrary.supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, _
               parTamFonte, _
               parEstiloFonte, _
               parNomeFonte, _
               parCorFonte, _
               parCorFundo, _
               parAlinhaVertical, _
               parFormato, _
               parFormatoPersonalizado, _
               parRetornoAutomatico, _
               parRecuo)

        Else

            ' Styling arguments are dropped here, and glfQuadroXLS decides which data set receives
            ' the value.
            subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna)

        End If

    End Sub

    Private Sub subXLSAjustaLinha(ByVal parLinha As Integer, _
                                  Optional ByVal parAltura As Double = 0)

        ' Row height has no meaning for the data sets, so outside report mode the call does
        ' nothing.
        If glfGeracaoRelatorio Then

            SULibrary.supXLSAjustaLinha(parLinha, parAltura)

        End If

    End Sub

    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, _
                                    ByVal parColunaInicial As Short, _
                                    ByVal parLinhaFinal As Integer, _
                                    ByVal parColunaFinal As Short, _
                                    Optional ByVal parOrientacao As Short = 0, _
                                    Optional ByVal parAutoAjustarAltura As Boolean = False)

        ' Merging is layout only, so the data sets are unaffected and nothing happens outside
        ' report mode.
        If glfGeracaoRelatorio Then

            SULibrary.supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, _
                                          parOrientacao, parAutoAjustarAltura)

        End If

    End Sub

    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, _
                                ByVal parColunaInicial As Short, _
                                ByVal parLinhaFinal As Integer, _
                                ByVal parColunaFinal As Short, _
                                Optional ByVal parBeirada As XL_BORDAEXTERNA = 0, _
                                Optional ByVal parEspessura As Short = 0, _
                                Optional ByVal parEstiloBorda As Short = 0, _
                                Optional ByVal parInterna As XL_BORDAINTERNA = 0, _
                                Optional ByVal parEspessuraInterna As Short = 0, _
                                Optional ByVal parEstiloBordaInterna As Short = 0, _
                                Optional ByVal parCorBorda As SULibrary.enuIndiceCores = 0, _
                                Optional ByVal parCorBordaInterna As SULibrary.enuIndiceCores = 0)

        ' Borders are skipped outside report mode, in the same way as the other formatting
        ' wrappers.
        If glfGeracaoRelatorio Then

            SULibrary.supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, _
                                      parBeirada, _
                                      parEspessura, _
                                      parEstiloBorda, _
                                      parInterna, _
                                      parEspessuraInterna, _
                                      parEstiloBordaInterna, _
                                      parCorBorda, _
                                      parCorBordaInterna)

        End If

    End Sub

    Private Sub subXLSAjustaPaginaUnica(Optional ByVal parOrientacao As Short = 0)

        If glfGeracaoRelatorio Then

            subXLSAjustaPaginaUnica(parOrientacao)

        End If

    End Sub

    ''' <summary>
    ''' Outside report mode parLinha is left unchanged; unlike subXLSPulaLinha, only SULibrary moves
    ''' the counter on a new page.
    ''' </summary>
    Private Sub subXLSNovaPagina(ByRef parLinha As Integer)

        If glfGeracaoRelatorio Then

            SULibrary.supXLSNovaPagina(parLinha)

        End If

    End Sub

    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)

        If glfGeracaoRelatorio Then

            ' A parLargura of 0 is passed on as given, so SULibrary alone decides what a zero
            ' width means.
            SULibrary.supXLSAjustaColuna(parColuna, parLargura)

        End If

    End Sub

    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, _
                                   Optional ByVal parMargemDireita As Double = 0, _
                                   Optional ByVal parMargemSuperior As Double = 0, _
                                   Optional ByVal parMargemInferior As Double = 0, _
                                   Optional ByVal parMargemCabecSuperior As Double = 0, _
                                   Optional ByVal parMargemCabecInferior As Double = 0, _
                                   Optional ByVal parOrientacao As Short = 0, _
                                   Optional ByVal parReduzTamanho As Short = 0)
        If glfGeracaoRelatorio Then
            SULibrary.supXLSAjustaPagina(parMargemEsquerda, _
            parMargemDireita, _
            parMargemSuperior, _
            parMargemInferior, _
            parMargemCabecSuperior, _
            parMargemCabecInferior, _
            parOrientacao, _
            parReduzTamanho)

        End If

    End Sub

    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", _
                                        Optional ByVal parTitulo As String = "", _
                                        Optional ByVal parNomeCliente As String = "", _
                                        Optional ByVal parCentralizarPagina As Boolean = False, _
                                        Optional ByVal parImprimirCabecalho As Boolean = True)

        ' Closing steps such as the title, client name and header printing exist only for the
        ' worksheet.
        If glfGeracaoRelatorio Then
            SULibrary.supXLSFinalizaRelatorio(parQuebraPagina, _
                                              parTitulo, _
                                              parNomeCliente, _
                                              parCentralizarPagina, _
                                              parImprimirCabecalho)
        End If

    End Sub
    ''' <summary>
    ''' This wrapper is Public while the others are Private, so code outside the class can also
    ''' shade cells, and it still only acts in report mode.
    ''' </summary>
    Public Sub subXLSPintaCelulas(ByVal parLinhaInicial As Integer, _
                                  ByVal parColunaInicial As Short, _
                                  ByVal parLinhaFinal As Integer, _
                                  ByVal parColunaFinal As Short, _
                                  Optional ByVal parCorFundo As enuIndiceCores = 0, _
                                  Optional ByVal parSombreamento As Short = 0)

        If glfGeracaoRelatorio Then


            SULibrary.supXLSPintaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, _
                                         parCorFundo, parSombreamento)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds each sheet row as one data set record. A column below 3 opens the record and stores
    ''' the text label, and later columns of the same row fill value fields. The label must
    ''' therefore be written before the numbers of its row, or the numbers go into the previous
    ''' record.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short, _
                                   ByVal parConteudo As Object, _
                                   ByVal parLinha As Integer, _
                                   ByVal parColuna As Short)

        ' Any parQuadroXML other than 1 or 2 is silently ignored.
        Select Case parQuadroXML
            Case 1

                ' If the data set was never created, writes for this quadro are skipped instead of
                ' failing.
                If Not glfFuncoesOrcamentarias Is Nothing Then
                    ' Columns 1 and 2 both call Insert, so writing both for one row would create
                    ' two records.
                    If parColuna < 3 Then
                        glfFuncoesOrcamentarias.Insert()
                        glfFuncoesOrcamentarias.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    Else
                        ' Content that IsNumeric6 rejects, such as a label in a value column, is
                        ' stored as 0 so the field always holds a currency amount.
                        If Not IsNumeric6(parConteudo) Then
                            glfFuncoesOrcamentarias.Field(parColuna - 1).AsCurrency = 0
                        Else
                            ' The sheet column is shifted down by one to find the field, so sheet
                            ' column 5 writes to Field(4).
                            glfFuncoesOrcamentarias.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If
            Case 2

                ' This case mirrors case 1 but fills glfFuncoesINTRA.
                If Not glfFuncoesINTRA Is Nothing Then
                    If parColuna < 3 Then
                        glfFuncoesINTRA.Insert()
                        glfFuncoesINTRA.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    Else
                        If Not IsNumeric6(parConteudo) Then
                            glfFuncoesINTRA.Field(parColuna - 1).AsCurrency = 0
                        Else
                            glfFuncoesINTRA.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If
        End Select

    End Sub

    'FILTRO RESERVA RPPS
    Private Function funFiltroReservaRPPS() As String
        ' Before 2018 no value is assigned, so the function returns Nothing, and VB concatenation
        ' treats that as no text added to the query.
        Dim strReservaRPPS As String

        If glbExercicio >= 2018 Then

            ' With glfProgramaReservaRPPS = 9999, the result is " AND (cdCategoriaNivel1 <> 7 AND
            ' Despesa.cdPrograma <> 9999 ) ". It is appended to a WHERE clause, so the leading AND
            ' needs an existing condition before it.
            strReservaRPPS = " AND (cdCategoriaNivel1 <> 7 AND Despesa.cdPrograma <> " & CStr(glfProgramaReservaRPPS) & " ) "

            funFiltroReservaRPPS = strReservaRPPS

            Exit Function
        End If

    End Function

    'FILTRO RESERVA RPPS
    Private Function funFiltroReservaRPPSRelLRF() As String
        Dim strReservaRPPS As String

        ' Uses the same 2018 cutoff as funFiltroReservaRPPS, so both filters switch on together.
        If glbExercicio >= 2018 Then

            ' Unlike funFiltroReservaRPPS, this fragment leaves out the category condition and the
            ' Despesa qualifier, so it only excludes by program.
            strReservaRPPS = " AND (cdPrograma <> " & CStr(glfProgramaReservaRPPS) & " ) "

            funFiltroReservaRPPSRelLRF = strReservaRPPS

            Exit Function
        End If

    End Function

End Class
