' Sends every spreadsheet operation the report code makes through one switch, the
' glfGeracaoRelatorio flag. When the flag is True, each wrapper passes its arguments unchanged to
' the matching sup-prefixed routine. When it is False, only the row counter and cell contents
' still have an effect, and merges, borders, column widths, page setup and finishing do nothing.
' In that mode cell contents are written into one of two record containers, glfOrgaoOrcamentario
' or glfOrgaoIntra, chosen by glfQuadroXLS. Callers must print a row's key cell (column 1 or
' lower) before its value cells, because each key cell opens a new record that the later cells
' fill.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO07

    '----------------------------------------------------------------------
    'MÉTODO QUE IMPLEMENTA TODAS AS INTERAÇÕES COM EXCEL, DE FORMA QUE O CÓDIGO
    ' SEJA FACILMENTE PORTADO ENTRE EXCEL E XML
    '05/02/2019 - Rotina criada - lá vem mais uma eleição...
    '07/01/2020 - Modificada a rotina para receber um parâmetro
    '             PULA LINHA
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)

        ' Every wrapper here tests the same flag, so the report layout code can call them without
        ' knowing which output is being produced.
        If glfGeracaoRelatorio = True Then
            Call supXLSPulaLinha(parIncremento, parLinha)
        Else
            ' With no spreadsheet, the row counter is still advanced here so later calls keep
            ' consistent row numbers; for example, parLinha 10 with parIncremento 2 becomes 12,
            ' and because parLinha is ByRef the caller's variable changes too.
            parLinha = parLinha + parIncremento
        End If

    End Sub

    '----------------------------------------------------------------------
    'MÉTODO QUE IMPLEMENTA TODAS AS INTERAÇÕES COM EXCEL, DE FORMA QUE O CÓDIGO
    ' SEJA FACILMENTE PORTADO ENTRE EXCEL E XML
    '05/02/2019 - Rotina criada - lá vem mais uma eleição...
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, _
                                    ByVal parLinha As Integer, _
                                    ByVal parColuna As Short, _
                                    Optional ByVal parAlinhamento As String = "", _
                                    Optional ByVal parTamFonte As Short = 0, _
                                    Optional ByVal parEstiloFonte As XL_ESTILO = 0, _
                                    Optional ByVal parNomeFonte As String = "", _
                                    Optional ByVal parCorFonte As enuIndiceCores = 0, _
                                    Optional ByVal parCorFundo As enuIndiceCores = 0, _
                                    Optional ByVal parAlinhaVertical As String = "", _
                                    Optional ByVal parFormato As XL_FORMATO = 0, _
                                    Optional ByVal parFormatoPersonalizado As String = "", _
                                    Optional ByVal parRetornoAutomatico As Boolean = False, _
                                    Optional ByVal parRecuo As Short = 0)

        ' In spreadsheet mode every formatting option reaches supXLSImprimeCelula, including the
        ' zero or empty defaults when the caller gave none.
        If glfGeracaoRelatorio = True Then
            Call supXLSImprimeCelula(parConteudo, _
                                     parLinha, _
                                     parColuna, _
                                     parAlinhamento, _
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
            ' Outside spreadsheet mode only the content and its column matter, and alignment,
            ' font, colour and format options are dropped; the selector passed is the current
            ' value of glfQuadroXLS.
            Call subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna)
        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    'Determina o agrupamento de células a ser feito a partir de um conjunto de células informadas
    '----------------------------------------------------------------------------------------------------------------------
    '05/02/2019 - Rotina criada - lá vem mais uma eleição...
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, _
                                    ByVal parColunaInicial As Short, _
                                    ByVal parLinhaFinal As Integer, _
                                    ByVal parColunaFinal As Short, _
                                    Optional ByVal parOrientacao As Short = 0, _
                                    Optional ByVal parAutoAjustarAltura As Boolean = False)

        ' There is no Else branch: merging has no meaning for the record containers, so outside
        ' spreadsheet mode this call does nothing.
        If glfGeracaoRelatorio = True Then
            Call supXLSAgrupaCelulas(parLinhaInicial, _
                                     parColunaInicial, _
                                     parLinhaFinal, _
                                     parColunaFinal, _
                                     parOrientacao, _
                                     parAutoAjustarAltura)
        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    'Determina o posicionamento das bordas externas de um conjunto de células
    '----------------------------------------------------------------------------------------------------------------------
    '05/02/2019 - Rotina criada - lá vem mais uma eleição...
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
                                Optional ByVal parCorBorda As enuIndiceCores = 0, _
                                Optional ByVal parCorBordaInterna As enuIndiceCores = 0)

        ' Borders, like merges, apply only to spreadsheet output and are skipped without notice
        ' otherwise.
        If glfGeracaoRelatorio = True Then
            Call supXLSPoeBordas(parLinhaInicial, _
                                 parColunaInicial, _
                                 parLinhaFinal, _
                                 parColunaFinal, _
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

    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '' Ajusta a altura de uma linha em pontos ou largura de uma coluna em caracteres
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '05/02/2019 - Rotina criada - lá vem mais uma eleição...
    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, _
                                   Optional ByVal parLargura As Double = 0)

        ' A column width is applied only when a spreadsheet is being generated and is ignored when
        ' containers are filled.
        If glfGeracaoRelatorio = True Then
            Call supXLSAjustaColuna(parColuna, _
                                    parLargura)
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------------
    'Configura os parâmetros de exibição de uma página de relatório
    '------------------------------------------------------------------------------------------------------------------
    ' descrição dos parâmetros no objeto DOCUMENTO
    '------------------------------------------------------------------------------------------------------------------
    '05/02/2019 - Rotina criada - lá vem mais uma eleição...
    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, _
                                    Optional ByVal parMargemDireita As Double = 0, _
                                    Optional ByVal parMargemSuperior As Double = 0, _
                                    Optional ByVal parMargemInferior As Double = 0, _
                                    Optional ByVal parMargemCabecSuperior As Double = 0, _
                                    Optional ByVal parMargemCabecInferior As Double = 0, _
                                    Optional ByVal parOrientacao As Short = 0, _
                                    Optional ByVal parReduzTamanho As Short = 0)

        ' Margins, orientation and scaling are passed on only in spreadsheet mode; the container
        ' path has no page concept.
        If glfGeracaoRelatorio = True Then
            Call supXLSAjustaPagina(parMargemEsquerda, _
                                    parMargemDireita, _
                                    parMargemSuperior, _
                                    parMargemInferior, _
                                    parMargemCabecSuperior, _
                                    parMargemCabecInferior, _
                                    parOrientacao, _
                                    parReduzTamanho)
        End If

    End Sub

    '----------------------------------------------------------------------------------------------------------------
    'Encerra o relatório liberando as memórias utilizadas
    '---------------------------------------------------------------------------------------------------------------
    ' QUEBRA PAGINA: "H" = HORIZONTAL, "V" = VERTICAL
    '---------------------------------------------------------------------------------------------------------------
    '05/02/2019 - Rotina criada - lá vem mais uma eleição...
    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", _
                                        Optional ByVal parTitulo As String = "", _
                                        Optional ByVal parNomeCliente As String = "", _
                                        Optional ByVal parCentralizarPagina As Boolean = False, _
                                        Optional ByVal parImprimirCabecalho As Boolean = True)

        ' Finishing is forwarded only in spreadsheet mode, so when containers are being filled
        ' this routine closes or releases nothing.
        If glfGeracaoRelatorio = True Then
            Call supXLSFinalizaRelatorio(parQuebraPagina, _
                                         parTitulo, _
                                         parNomeCliente, _
                                         parCentralizarPagina, _
                                         parImprimirCabecalho)
        End If

    End Sub

    '----------------
    ' Nome: subInsereContainer
    ' Objetivo: Inserir valores nos Containers locais
    ' Entradas: valor a inserir, linha e coluna
    '----------------
    ' DATA        MANUTENÇÃO 
    ' 28/02/2019  Criação
    '----------------
    Private Sub subInsereContainer(ByVal parQuadroXML As Short,
                                   ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short)
        ' The target container is chosen by glfQuadroXLS, and any value other than 1 or 2 matches
        ' no Case, so the cell is discarded without error.
        Select Case (glfQuadroXLS)
            Case 1
                ' Column 1 or lower is treated as the row key and appends a new record, so
                ' container rows follow the order in which key cells are printed.
                If parColuna <= 1 Then
                    glfOrgaoOrcamentario.Insert()
                    ' The key is stored as text in the field named chave, and CType to String also
                    ' accepts numeric content.
                    glfOrgaoOrcamentario.FieldByName("chave").AsString = CType(parConteudo, String)
                Else
                    ' Value columns address the field by the same column number used in the
                    ' spreadsheet layout, so column 3 writes Field(3) of the record opened by the
                    ' most recent key cell.
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        ' Non-numeric content, such as a heading text, is stored as zero, which
                        ' also keeps the Decimal conversion below from failing.
                        glfOrgaoOrcamentario.Field(parColuna).AsCurrency = 0
                    Else
                        ' Numeric content is converted to Decimal and stored as currency; for
                        ' example, 150 printed in column 4 sets Field(4) of the current record to
                        ' 150.
                        glfOrgaoOrcamentario.Field(parColuna).AsCurrency = CType(parConteudo, Decimal)
                    End If

                End If

            ' Container 2 follows the same rules as case 1 but writes to glfOrgaoIntra, so the
            ' key-before-values order applies here as well.
            Case 2
                If parColuna <= 1 Then
                    glfOrgaoIntra.Insert()
                    glfOrgaoIntra.FieldByName("chave").AsString = CType(parConteudo, String)
                Else
                    ' The same rule as in case 1 applies: content that is not numeric becomes zero
                    ' instead of being converted.
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfOrgaoIntra.Field(parColuna).AsCurrency = 0
                    Else
                        glfOrgaoIntra.Field(parColuna).AsCurrency = CType(parConteudo, Decimal)
                    End If
                End If
        End Select
    End Sub
End Class
