Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

''' <summary>
''' Writes grids and data containers to the spreadsheet through the supXLS routines. Rows are
''' tracked in a ByRef line counter that each supXLSPulaLinha call advances. One report can
''' therefore be built over several calls that pass parLinhaXLS along.
''' </summary>
Module modExportaGridPlanilha

    'Retonar Tamanho da Coluna Visivel
    Private Function funRetornaTamanhoPosicaoColunaVisivel(parColuna As Integer, parGridPrincipal As SULibrary.clsGridData) As Integer
        Dim loopColuna As Short
        Dim colunaVisivel As Short
        'pesquisa coluna visivel
        colunaVisivel = 1
        For loopColuna = 1 To parGridPrincipal.TotalColunas
            If parGridPrincipal.Coluna(loopColuna).Visivel Then
                If colunaVisivel = parColuna Then
                    funRetornaTamanhoPosicaoColunaVisivel = parGridPrincipal.Coluna(loopColuna).Largura
                    Exit Function
                Else
                    colunaVisivel = colunaVisivel + 1
                End If
            End If
        Next
        funRetornaTamanhoPosicaoColunaVisivel = 0
    End Function


    'rotina responsavel por agupar celulas excedentes 
    Private Sub subAgrupaCelulasRodape(ByVal parImpressaoRodape As Boolean, ByVal parContador As Short, ByVal parLinhaXLS As Integer, _
                                       ByVal parGridPrincipal As SULibrary.clsGridData, _
                                       ByVal parGridRodape As SULibrary.clsGridData, _
                                       ByRef parColuna As Short)

        Dim loopTodasColunas As Short
        If parImpressaoRodape Then
            ' Runs only when the spreadsheet position does not exceed the main grid's total column
            ' count, hidden columns included.
            If parGridPrincipal.TotalColunas >= parColuna Then
                Dim tamanhoAcumulado As Integer
                Dim tamanhoColuna As Integer
                loopTodasColunas = parColuna
                tamanhoColuna = funRetornaTamanhoPosicaoColunaVisivel(loopTodasColunas, parGridPrincipal)
                tamanhoAcumulado = tamanhoColuna
                ' Merges the main-grid positions from parColuna rightward until their summed
                ' widths reach the width of totals column parContador. Example: visible widths of
                ' 10, 15 and 20 against a totals width of 30 add up to 10, then 25, then 45.
                ' Positions 1 to 3 are merged and parColuna becomes 3. A width of 0, returned past
                ' the last visible column, also ends the loop.
                While tamanhoColuna > 0 And tamanhoAcumulado < parGridRodape.Coluna(parContador).Largura
                    loopTodasColunas = loopTodasColunas + 1
                    tamanhoColuna = funRetornaTamanhoPosicaoColunaVisivel(loopTodasColunas, parGridPrincipal)
                    tamanhoAcumulado = tamanhoAcumulado + tamanhoColuna
                End While
                If loopTodasColunas <> parColuna Then
                    supXLSAgrupaCelulas(parLinhaXLS, parColuna, parLinhaXLS, loopTodasColunas, 0, True)
                    ' parColuna is ByRef and the caller adds 1 after this call, so the next totals
                    ' cell starts right after the merged block.
                    parColuna = loopTodasColunas
                End If
            End If
        End If


    End Sub

    'rotina responsavel por imprimir no excel os dados no grid 
    Private Sub subImprimeGrid(ByVal parGridData As SULibrary.clsGridData, ByRef parLinhaXLS As Integer, _
                               Optional ByVal parExisteCorLinha As Boolean = False, _
                               Optional ByVal parExisteCorFonte As Boolean = False, _
                               Optional ByVal parImpressaoRodape As Boolean = False, _
                               Optional ByVal parGridPrincipal As SULibrary.clsGridData = Nothing)

        Dim loopTodasColunas As Short
        Dim posicaoColunaXLS As Short
        Dim imprimeCabecalho As Boolean
        Dim vrCorLinha As SULibrary.enuIndiceCores
        Dim vrCorFonte As SULibrary.enuIndiceCores
        Dim descricaoCombo As String
        Dim loopCombo As Short

        posicaoColunaXLS = 1
        imprimeCabecalho = False
        descricaoCombo = ""

        'imprime cabecalho das colunas
        For loopTodasColunas = 1 To parGridData.TotalColunas
            'verifica se a coluna esta visivel (true) ou invisivel (false)
            If parGridData.Coluna(loopTodasColunas).Visivel Then
                ' Alignment codes: Center gives "C", Right gives "D", anything else gives "E". The
                ' same mapping is repeated for each data cell.
                supXLSImprimeCelula(parGridData.Coluna(loopTodasColunas).Titulo, parLinhaXLS, posicaoColunaXLS, _
                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Center, "C", _
                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Right, "D", _
                    "E")), 0, 0, "", 0, 0, "C", 0, "", False, 0)
                subAgrupaCelulasRodape(parImpressaoRodape, loopTodasColunas, parLinhaXLS, parGridPrincipal, parGridData, posicaoColunaXLS)
                posicaoColunaXLS = posicaoColunaXLS + 1
                ' Set only when at least one column is visible. Otherwise no title row is bordered
                ' or skipped, and data starts on the same row.
                imprimeCabecalho = True
            End If
        Next

        'colocar borda
        If imprimeCabecalho Then
            ' posicaoColunaXLS is already one past the last written column, hence the - 1.
            supXLSPoeBordas(parLinhaXLS, 1, _
                            parLinhaXLS, posicaoColunaXLS - 1, _
                            XL_BORDAEXTERNA.xPreta, 1, 0, 1, 1, 0, 0, 0)
            supXLSPintaCelulas(parLinhaXLS, 1, _
                               parLinhaXLS, posicaoColunaXLS - 1, enuIndiceCores.CinzaClaro, 0)
            supXLSPulaLinha(1, parLinhaXLS)
        End If

        ' Widths come from the main grid only, so the totals grid never resizes columns. Text
        ' columns get 1.21 times Largura: a Largura of 20 gives 24.2.
        If Not glbRelatorioCancelado And Not parImpressaoRodape Then
            posicaoColunaXLS = 1
            For loopTodasColunas = 1 To parGridData.TotalColunas
                If parGridData.Coluna(loopTodasColunas).Visivel Then
                    supXLSAjustaColuna(posicaoColunaXLS, (If(parGridData.Coluna(loopTodasColunas).TipoColuna = SULibrary.enuGridColumnType.Text, 1.21, 1)) * parGridData.Coluna(loopTodasColunas).Largura)
                    posicaoColunaXLS = posicaoColunaXLS + 1
                End If
            Next
        End If

        ' Rewinds the data so a grid already read elsewhere prints from its first record.
        parGridData.Dados.MoveFirst()

        'imprime dados
        While Not parGridData.Dados.EOF

            If Not glbRelatorioCancelado Then
                posicaoColunaXLS = 1
                For loopTodasColunas = 1 To parGridData.TotalColunas
                    If parGridData.Coluna(loopTodasColunas).Visivel Then

                        ' Reset for every cell. Only the idCorLinha values 255, 15 and 48 are
                        ' mapped; any other value leaves the cell white. The field is read only
                        ' when the caller found it with FieldExists.
                        vrCorLinha = enuIndiceCores.Branco
                        If parExisteCorLinha Then
                            If parGridData.Dados.FieldByName("idCorLinha").AsCurrency = 255 Then
                                vrCorLinha = enuIndiceCores.Vermelho
                            ElseIf parGridData.Dados.FieldByName("idCorLinha").AsCurrency = 15 Then
                                vrCorLinha = enuIndiceCores.Cinza25
                            ElseIf parGridData.Dados.FieldByName("idCorLinha").AsCurrency = 48 Then
                                vrCorLinha = enuIndiceCores.CinzaClaro
                            End If
                        End If

                        vrCorFonte = enuIndiceCores.Preto
                        If parExisteCorFonte Then
                            ' Unlike the row colour, idCorFonte is used directly as an
                            ' enuIndiceCores value, with no mapping.
                            vrCorFonte = parGridData.Dados.FieldByName("idCorFonte").AsCurrency
                        End If


                        If parGridData.Coluna(loopTodasColunas).TipoColuna = SULibrary.enuGridColumnType.Time Then
                            ' 30/12/1899 is the zero of OLE Automation dates, so an empty or zero
                            ' time prints as a blank cell instead of that date.
                            If parGridData.Dados.Field(loopTodasColunas).AsDate > #12/30/1899# Then
                                supXLSImprimeCelula(parGridData.Dados.Field(loopTodasColunas).AsDate, parLinhaXLS, posicaoColunaXLS, _
                                                    If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Center, "C", _
                                                    If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Right, "D", _
                                                        "E")), 0, 0, "", vrCorFonte, vrCorLinha, "C", _
                                                    XL_FORMATO.xFormato24, "", True, 0)
                            Else
                                supXLSImprimeCelula("", parLinhaXLS, posicaoColunaXLS, _
                                                    If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Center, "C", _
                                                    If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Right, "D", _
                                                        "E")), 0, 0, "", vrCorFonte, vrCorLinha, "C", 0, "", True, 0)
                            End If
                        ElseIf parGridData.Coluna(loopTodasColunas).TipoColuna = SULibrary.enuGridColumnType.cbo Then
                            ' Cleared for every cell so a code with no matching item prints blank
                            ' rather than the previous row's description.
                            descricaoCombo = ""
                            'retorna descricao
                            For loopCombo = 1 To parGridData.Coluna(loopTodasColunas).TotalItensCombo
                                If CDbl(parGridData.Coluna(loopTodasColunas).ItemCombo(loopCombo).Chave) = parGridData.Dados.Field(loopTodasColunas).AsInteger Then
                                    descricaoCombo = parGridData.Coluna(loopTodasColunas).ItemCombo(loopCombo).Descricao
                                    ' Moving the counter to the end stops the For at Next, so the
                                    ' first item with a matching key wins.
                                    loopCombo = parGridData.Coluna(loopTodasColunas).TotalItensCombo
                                End If
                            Next

                            supXLSImprimeCelula(descricaoCombo, parLinhaXLS, posicaoColunaXLS, _
                                                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Center, "C", _
                                                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Right, "D", _
                                                    "E")), 0, 0, "", vrCorFonte, vrCorLinha, "C", 0, "", True, 0)
                        ElseIf parGridData.Coluna(loopTodasColunas).TipoColuna = SULibrary.enuGridColumnType.Money Then
                            supXLSImprimeCelula(parGridData.Dados.Field(loopTodasColunas).AsCurrency, parLinhaXLS, posicaoColunaXLS, _
                                                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Center, "C", _
                                                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Right, "D", _
                                                    "E")), 0, 0, "", vrCorFonte, vrCorLinha, "C", _
                                                XL_FORMATO.xFormatoMonetario, "", True, 0)
                        Else
                            ' Other column types go through funRetornaValorCelula and are written
                            ' as text. Currency and dates outside Money and Time columns therefore
                            ' arrive already formatted.
                            supXLSImprimeCelula(funRetornaValorCelula(parGridData, loopTodasColunas), parLinhaXLS, posicaoColunaXLS, _
                                                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Center, "C", _
                                                If(parGridData.Coluna(loopTodasColunas).AlinhamentoConteudo = SUControls.SUGridAlignment.Right, "D", _
                                                    "E")), 0, 0, "", vrCorFonte, vrCorLinha, "C", 0, "", True, 0)


                        End If

                        subAgrupaCelulasRodape(parImpressaoRodape, loopTodasColunas, parLinhaXLS, parGridPrincipal, parGridData, posicaoColunaXLS)
                        posicaoColunaXLS = posicaoColunaXLS + 1
                    End If
                Next

                supXLSPoeBordas(parLinhaXLS, 1, _
                                parLinhaXLS, posicaoColunaXLS - 1, _
                                XL_BORDAEXTERNA.xBranca, 1, 0, 1, 1, 0, 0, 0)

                supXLSPulaLinha(1, parLinhaXLS)
                parGridData.Dados.MoveNext()
            Else
                ' Once glbRelatorioCancelado is set no more rows are written; the cursor is moved
                ' to the last record instead of advancing.
                parGridData.Dados.MoveLast()
            End If
        End While
    End Sub


    ''' <summary>
    ''' Rotina responsável por imprimir os dados no Grid e exportar para Planilha
    ''' </summary>
    ''' <param name="parGridData">Variável do tipo Grid</param>
    ''' <param name="parCdRelatorio">Variável do número do relatório</param>
    ''' <param name="parCabecalho">Variável do tipo Container que contém os dados do cabeçalho</param>
    ''' <param name="parInicializaRelatorio">Variável indicadora da inicialização do relatório. O valor padrão é True, caso não 
    ''' seja informado</param>
    ''' <param name="parFinalizaRelatorio">Variável indicadora da finalização do relatório. O valor padrão é True, caso não 
    ''' seja informado</param>
    ''' <param name="parQuebraPagina">Variável indicadora da quebra de página. O valor padrão é True, caso não 
    ''' seja informado</param>
    ''' <param name="parLinhaXLS">Variável da posição da linha de impressão que será utilizada na planilha</param>
    ''' <param name="parTamanhoAgrupaCelulasCabecalho">Variável do tamanho da coluna do cabeçalho nas células que serão agrupadas na planilha</param>
    ''' <remarks>Caso a página não seja inicializada, os parâmetros parInicializaRelatorio e parFinalizaRelatorio devem ser passados.
    ''' Se não quiser cabeçalho dentro da planilha, deve ser passado um container vazio</remarks>
    ''' Obrigatório - parGridData, parCdRelatorio, parCabecalho
    ''' Opcional parInicializaRelatorio, parFinalizaRelatorio, parQuebraPagina, parLinhaXLS
    ''' Pré-requisitos: Nenhum
    ''' Pós-requisito: Nenhum
    Public Sub sugExportaGridPlanilha(ByVal parGridData As SULibrary.clsGridData, ByVal parCdRelatorio As Integer, _
                                      ByVal parCabecalho As SULibrary.clsContainer, _
                                      Optional ByVal parInicializaRelatorio As Boolean = True, _
                                      Optional ByVal parFinalizaRelatorio As Boolean = True, _
                                      Optional ByVal parQuebraPagina As Boolean = True, _
                                      Optional ByRef parLinhaXLS As Integer = 0, _
                                      Optional ByVal parTamanhoAgrupaCelulasCabecalho As Object = 16, _
                                      Optional ByVal parRodape As SULibrary.clsGridData = Nothing)

        ' The hourglass is restored on a failed start, and at the end only when
        ' parFinalizaRelatorio is True. On intermediate calls it stays until the finishing call.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Dim linhaImpressa As Integer, strTamanho As String = "", existeCorLinha As Boolean, existeCorFonte As Boolean
        ' intRepete counts 1, plus one per header line marked Repete, plus one more for the
        ' entity-name line printed on the first call. Example: two repeating lines on a first call
        ' give 1 + 2 + 1 = 4, sent as <REPETE:4>.
        Dim intRepete As Short = 1


        parCabecalho.MoveFirst()
        While Not parCabecalho.EOF
            If CBool(parCabecalho.FieldByName("Repete").Value) Then
                intRepete = intRepete + 1
            End If
            parCabecalho.MoveNext()
        End While

        If parInicializaRelatorio Then
            intRepete = intRepete + 1
        End If

        ' The count above leaves the header at EOF, so it must be rewound before the lines are
        ' printed.
        parCabecalho.MoveFirst()
        'inicializa os parametros da planilha
        strTamanho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:" & intRepete & ">"
        strTamanho = strTamanho & "<CABECALHODIREITO=" & "Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>" & ">"
        strTamanho = strTamanho & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">" & ">"

        'inicia o Excel, abrindo a primeira aba da primeira planilha. Deve ter apenas 031 caracteres
        If parInicializaRelatorio AndAlso Not supXLSInicializaRelatorio(parCdRelatorio, strTamanho, False) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'verifica se e diferente de nothing, pois caso seja um objeto , nao pode utilizar badvariable ou emptyvariable
        'para verificar se foi passado 
        If Not VB6VariantMethods.IsMissing6(parLinhaXLS) Then
            linhaImpressa = parLinhaXLS
            ' Row 0, the default, means start at row 1.
            If linhaImpressa = 0 Then
                linhaImpressa = 1
            End If
        End If

        ' Checked once here so subImprimeGrid reads the colour fields only when the data has them.
        existeCorLinha = parGridData.Dados.FieldExists("idCorLinha")
        existeCorFonte = parGridData.Dados.FieldExists("idCorFonte")

        'verifica se é a primeira página do relatório
        If Not parInicializaRelatorio And parQuebraPagina Then
            'Verifica se esta no final da tela, senão, cria uma nova planilha
            supXLSNovaPagina(linhaImpressa)
        End If

        ' Only the first call prints the entity name, merged from column 1 to
        ' parTamanhoAgrupaCelulasCabecalho, which is 16 by default.
        If parInicializaRelatorio Then
            supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, linhaImpressa, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(linhaImpressa, 1, linhaImpressa, parTamanhoAgrupaCelulasCabecalho, 0, False)
            supXLSPulaLinha(1, linhaImpressa)
        End If

        ' The header container is walked twice: first for the lines with filtro False, then for
        ' the filter lines inside a boxed "Filtros" block. Each group keeps its insertion order.
        If parCabecalho.Locate("filtro", False) Then
            parCabecalho.MoveFirst()
            While Not parCabecalho.EOF
                If Not parCabecalho.FieldByName("filtro").AsBoolean Then
                    supXLSImprimeCelula(parCabecalho.FieldByName("linha").AsString, linhaImpressa, 1, parCabecalho.FieldByName("alinhamento").AsString, 0, 0, "", 0, 0, "C", 0, "", True, 0)
                    supXLSAgrupaCelulas(linhaImpressa, 1, linhaImpressa, parTamanhoAgrupaCelulasCabecalho, 0, True)
                    supXLSPulaLinha(1, linhaImpressa)
                End If

                parCabecalho.MoveNext()
            End While
            ' One blank row separates the ordinary header lines from what follows.
            supXLSPulaLinha(1, linhaImpressa)
        End If
        If parCabecalho.Locate("filtro", True) Then
            Dim linhaInicialImprimir As Integer
            supXLSImprimeCelula("Filtros", linhaImpressa, 1, "E", 0, XL_ESTILO.xNegrito, "", 0, 0, "", 0, "", False, 0)

            supXLSPoeBordas(linhaImpressa, 1, _
                            linhaImpressa, parTamanhoAgrupaCelulasCabecalho, _
                            XL_BORDAEXTERNA.xPesadaPreta, -4138, 0, 0, 0, 0, 0, 0)
            supXLSPulaLinha(1, linhaImpressa)


            supXLSPoeBordas(linhaImpressa, 1, _
                            linhaImpressa, parTamanhoAgrupaCelulasCabecalho, _
                            XL_BORDAEXTERNA.xAInferior, -4138, 0, 0, 0, 0, 0, 0)
            supXLSPulaLinha(1, linhaImpressa)

            ' Kept so the box drawn after the loop spans the first to the last filter line.
            ' linhaImpressa - 1 is the last one because each line advances the counter.
            linhaInicialImprimir = linhaImpressa
            parCabecalho.MoveFirst()
            While Not parCabecalho.EOF
                If parCabecalho.FieldByName("filtro").AsBoolean Then
                    supXLSImprimeCelula(parCabecalho.FieldByName("linha").AsString, linhaImpressa, 1, parCabecalho.FieldByName("alinhamento").AsString, 0, 0, "", 0, 0, "C", 0, "", True, 0)
                    supXLSAgrupaCelulas(linhaImpressa, 1, linhaImpressa, parTamanhoAgrupaCelulasCabecalho, 0, True)
                    supXLSPulaLinha(1, linhaImpressa)
                End If

                parCabecalho.MoveNext()
            End While

            'Imprime o box do conteúdo 
            supXLSPoeBordas(linhaInicialImprimir, 1, _
                            linhaImpressa - 1, parTamanhoAgrupaCelulasCabecalho, _
                            XL_BORDAEXTERNA.xAInferior, -4138, 0, 0, 0, 0, 0, 0)


            'Imprime o box do ultimo elemento
            supXLSPoeBordas(linhaImpressa - 1, 1, _
                            linhaImpressa - 1, parTamanhoAgrupaCelulasCabecalho, _
                            XL_BORDAEXTERNA.xBranca, -4138, 0, 0, 0, 0, 0, 0)
            supXLSPulaLinha(1, linhaImpressa)


        End If

        ' The main grid gets the colour flags; the totals grid below never reads colour fields.
        subImprimeGrid(parGridData, linhaImpressa, existeCorLinha, existeCorFonte)


        If parFinalizaRelatorio Then
            ' Totals print only on the finishing call and only when the totals grid has records.
            ' They go three rows below the data, with parGridData passed so the merges follow its
            ' visible column widths.
            If parRodape IsNot Nothing Then
                If parRodape.Dados.Count > 0 Then
                    supXLSPulaLinha(3, linhaImpressa)
                    parRodape.Dados.MoveFirst()
                    subImprimeGrid(parRodape, linhaImpressa, , , True, parGridData)
                End If
            End If
            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita,
                                                   glbnrMargemSuperior, glbnrMargemInferior, _
                                                   glbnrMargemCabecSuperior, glbnrMargemCabecInferior, _
                                                   glbnrOrientacao, 70)

            supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        ' Hands the next free row back to the caller so a later call continues below this one.
        If Not VB6VariantMethods.IsMissing6(parLinhaXLS) Then
            parLinhaXLS = linhaImpressa
        End If
    End Sub


    'SUGERE A DIVISAO DO CONTAINER, MONTANDO SÓ O CABEÇALHO. PARALELAMENTE, ELE MONTA O CONTAINER COM APENAS UM CAMPO
    Public Sub sugMontaCabecalhoPlanilha(ByVal parCabecalho As SULibrary.clsContainer, ByVal parLinha As String, Optional ByVal parAlinhamento As String = "C", Optional ByVal parRepeteNoCabecalho As Boolean = True, Optional ByVal parLinhaFiltro As Boolean = False)

        If parCabecalho.FieldCount = 0 Then
            parCabecalho.AddField("linha", enuContainerDataType.TypeString)
            parCabecalho.AddField("alinhamento", enuContainerDataType.TypeString)
            parCabecalho.AddField("repete", enuContainerDataType.TypeCheckBox)
            parCabecalho.AddField("filtro", enuContainerDataType.TypeCheckBox)
        End If
        parCabecalho.Insert()
        parCabecalho.FieldByName("linha").AsString = parLinha
        parCabecalho.FieldByName("alinhamento").AsString = parAlinhamento
        parCabecalho.FieldByName("repete").Value = parRepeteNoCabecalho
        parCabecalho.FieldByName("filtro").Value = parLinhaFiltro
    End Sub

    'trata exportação por planilha de containter de dados seguindo os padrões da nova versão do SUSGCP
    Public Sub sugExportaContainerPlanilha(ByVal parContainerData As SULibrary.clsContainer, ByVal parTituloColunas As String, ByVal parCdRelatorio As Integer, _
                                           ByVal parCabecalho As SULibrary.clsContainer, ByVal parPaisagem As Boolean, _
                                           Optional ByVal parTamanhoColunas As String = "", Optional ByVal parInicializaRelatorio As Boolean = True, _
                                           Optional ByVal parFinalizaRelatorio As Boolean = True, _
                                           Optional ByVal parQuebraPagina As Boolean = True, _
                                           Optional ByRef parLinhaXLS As Integer = 0, _
                                           Optional ByVal parOrientacao As String = "")

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Dim linhaImpressa As Integer, strTamanho As String = "", loopColunas As Short, corLinha As SULibrary.enuIndiceCores, corFonte As SULibrary.enuIndiceCores, containerTemporario As New SULibrary.clsContainer, _
            containerTamColunas As SULibrary.clsContainer, containerAlinhamento As New SULibrary.clsContainer

        ' The copy is taken before the colour fields are deleted. This keeps each row's colours
        ' readable from containerTemporario while parContainerData holds only printable columns.
        ' The caller's container loses both fields.
        containerTemporario.LoadFromContainer(parContainerData, "", False)
        If parContainerData.FieldExists("idCorLinha") Then
            parContainerData.DeleteField("idCorLinha")
        End If

        If parContainerData.FieldExists("idCorFonte") Then
            parContainerData.DeleteField("idCorFonte")
        End If

        Dim intRepete As Short = 1
        parCabecalho.MoveFirst()

        'Conta quantas vezes o cabeçalho irá se repetir... Por ora, destina-se a decidir se parPaisagem = 2 foi mais oportuno
        While Not parCabecalho.EOF
            If CBool(parCabecalho.FieldByName("Repete").Value) Then
                intRepete = intRepete + 1
            End If
            parCabecalho.MoveNext()
        End While
        parCabecalho.MoveFirst()

        'inicializa os parametros da planilha... O parPaisagem = 2, Deve ser sempre para que ele consiga exibir mais dados... Porém, não deve ser fixo para não mudar o Ématrada dos relatórios


        strTamanho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:" & If(parPaisagem, 2, 1) & "><logo><REPETE:" & intRepete & ">"
        strTamanho = strTamanho & "<CABECALHODIREITO=" & "Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>" & ">"
        'inicia o Excel, abrindo a primeira aba da primeira planilha. Deve ter apenas 031 caracteres
        If parInicializaRelatorio AndAlso Not supXLSInicializaRelatorio(parCdRelatorio, strTamanho, True) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'verifica se e diferente de nothing, pois caso seja um objeto , nao pode utilizar badvariable ou emptyvariable
        'para verificar se foi passado 
        If Not VB6VariantMethods.IsMissing6(parLinhaXLS) Then
            linhaImpressa = parLinhaXLS
            If linhaImpressa = 0 Then
                linhaImpressa = 1
            End If
        End If

        'verifica se é a primeira página do relatório
        If Not parInicializaRelatorio And parQuebraPagina Then
            'Verifica se esta no final da tela, senão, cria uma nova planilha
            supXLSNovaPagina(linhaImpressa)
        End If

        If parInicializaRelatorio Then
            supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, linhaImpressa, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            'imprime nome do municipio (caso seja pefil um municipio) e nome do municipio / logo (caso seja perfil contador) 
            supXLSAgrupaCelulas(linhaImpressa, 1, linhaImpressa, If(loopColunas > 10, loopColunas, 10), 0, False)

            'Pula para a próxima linha
            supXLSPulaLinha(1, linhaImpressa)
        End If

        parCabecalho.MoveFirst()
        'itera entre as linhas do cabeçalho
        While Not parCabecalho.EOF

            ' Unlike the grid export, every header line is printed here with filtro ignored, and
            ' no filter box is drawn.
            supXLSImprimeCelula(parCabecalho.FieldByName("linha").AsString, linhaImpressa, 1, parCabecalho.FieldByName("alinhamento").AsString, 0, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(linhaImpressa, 1, linhaImpressa, If(loopColunas > 10, loopColunas, 10), 0, False)

            'Pula para a próxima linha
            supXLSPulaLinha(1, linhaImpressa)

            parCabecalho.MoveNext()
        End While

        supXLSPulaLinha(1, linhaImpressa)


        'Valida se o titulo das colunas é requerido
        Dim TituloColumnasPreenchido As Boolean = parTituloColunas <> ""
        Dim TituloColumnsSplitted As Object = VB6Methods.Split6(parTituloColunas, ",", -1, CompareMethod.Binary)
        'Cria um containter para receber os titulos das colunas
        Dim containerTitulocolunas = New SULibrary.clsContainer()
        containerTitulocolunas.AddField("Titulo", enuContainerDataType.TypeString)
        'Distribui os titulos dentro da tabela
        containerTitulocolunas.SplitS("Titulo", ",", parTituloColunas)

        'Valida se a quantidade de campos do container está relacionada com a quantidade de titulos fornecidos 
        If parContainerData.FieldCount <> containerTitulocolunas.Count Then

            If parContainerData.FieldCount > containerTitulocolunas.Count Then

                ' Missing titles are filled with field names. Example: five fields with "A,B,C"
                ' give "A,B,C" plus the names of fields 4 and 5.
                For i As Short = containerTitulocolunas.Count + 1 To parContainerData.FieldCount 'Adiciona um titulo com o nome teórico do campo, para forçar a exibição do campo sem necessidade de passar titulo para ela
                    parTituloColunas = parTituloColunas & "," & parContainerData.Field(i).Name
                Next
            Else 'No caso, parContainerData.FieldCount < containerTitulocolunas.Count

                parTituloColunas = ""

                ' Extra titles are dropped, keeping one per field; the trailing comma is removed
                ' afterwards.
                For i As Short = 1 To parContainerData.FieldCount 'Remove o Titulo excedente, exceto o último
                    parTituloColunas = parTituloColunas & TituloColumnsSplitted(i) & ","
                Next

                parTituloColunas = Mid(parTituloColunas, 1, VB6Methods.Len6(parTituloColunas) - 1) 'Remove a vírgula excedente do final
            End If
        End If

        ' Rebuilt from the adjusted string so the container holds one title per field.
        containerTitulocolunas.DeleteAll()
        containerTitulocolunas.SplitS("Titulo", ",", parTituloColunas)

        'itera entre as colunas do cabeçalho
        If TituloColumnasPreenchido = True Then
            containerTitulocolunas.MoveFirst()
            While Not containerTitulocolunas.EOF

                ' Title alignment follows the field type: Integer and Currency get "D", CheckBox
                ' gets "C", and everything else gets "E".
                supXLSImprimeCelula(containerTitulocolunas.FieldByName("Titulo").AsString, linhaImpressa, containerTitulocolunas.Index, If(parContainerData.Field(containerTitulocolunas.Index).DataType = enuContainerDataType.TypeInteger, "D", If(parContainerData.Field(containerTitulocolunas.Index).DataType = enuContainerDataType.TypeCurrency, "D", If(parContainerData.Field(containerTitulocolunas.Index).DataType = enuContainerDataType.TypeCheckBox, "C", "E"))), _
                                    0, 0, "", 0, enuIndiceCores.Cinza25, "C", 0, "", False, 0)
                containerTitulocolunas.MoveNext()
            End While

        End If

        If parTamanhoColunas <> "" Then
            'Cria um containter
            containerTamColunas = New SULibrary.clsContainer()
            containerTamColunas.AddField("Tam", enuContainerDataType.TypeString)
            'Distribui os titulos dentro da tabela
            containerTamColunas.SplitS("Tam", ",", parTamanhoColunas)
            'Valida se a quantidade de campos do container está relacionada com a quantidade de titulos fornecidos 
            If containerTamColunas.Count <> containerTitulocolunas.Count Then

                If containerTamColunas.Count < containerTitulocolunas.Count Then

                    ' Missing widths default to 1.25 times the title length: a 12-character title
                    ' gives 15.
                    For i As Short = containerTamColunas.Count + 1 To containerTitulocolunas.Count 'Adiciona um titulo com o nome teórico do campo, para forçar a exibição do campo sem necessidade de passar titulo para ela
                        containerTitulocolunas.Index = i
                        containerTamColunas.Insert()
                        containerTamColunas.FieldByName("Tam").AsString = 1.25 * VB6Methods.Len6(containerTitulocolunas.FieldByName("Titulo").AsString)
                    Next
                Else 'No caso, parContainerData.FieldCount < containerTitulocolunas.Count

                    ' Extra widths are dropped from the end.
                    While containerTamColunas.Count > containerTitulocolunas.Count
                        containerTamColunas.MoveLast()
                        containerTamColunas.Delete()
                    End While

                End If
            End If

            containerTamColunas.MoveFirst()

            While Not containerTamColunas.EOF
                ' Non-numeric entries are skipped, leaving that column at its current width.
                ' Numeric ones are applied as integers.
                If VB6Methods.IsNumeric6(containerTamColunas.FieldByName("Tam").AsString) Then
                    supXLSAjustaColuna(containerTamColunas.Index, containerTamColunas.FieldByName("Tam").AsInteger)
                End If
                containerTamColunas.MoveNext()
            End While
        End If

        ' The title row is bordered, filled and skipped only when titles were given; otherwise
        ' data starts on this row.
        If TituloColumnasPreenchido = True Then
            supXLSPoeBordas(linhaImpressa, 1, linhaImpressa, containerTitulocolunas.Count - 1, XL_BORDAEXTERNA.xPreta, 1, 0, 1, 1, 0, 0, 0)
            'Colore a célula inteira
            supXLSPintaCelulas(linhaImpressa, 1, _
                                  linhaImpressa, containerTitulocolunas.Count - 1, enuIndiceCores.Cinza25, 0)
            supXLSPulaLinha(1, linhaImpressa)
        End If

        ' parOrientacao is a comma list of alignment codes by column. Columns past its end use the
        ' per-type defaults below.
        containerAlinhamento.SplitS("Lado", ",", parOrientacao)

        parContainerData.MoveFirst()
        containerTemporario.MoveFirst()
        'inicialmente, valida o grid de dados
        'o modSUPRINT.glbRelatorioCancelado fica ativo quando eh solicitado o cancelamento da impressao.
        'para relatorios onde sao impressas varias paginas, se o comando de cancelar for executado, ESSA LINHA deve ser colocada
        'onde se faz a conexao com o banco, pois gravando para antes do banco, nao funciona. Exemplo:
        'Do While Not .EOF And Not glbRelatorioCancelado 'APENAS AQUI se coloca essa variavel global. Entendeu?
        While Not parContainerData.EOF

            If Not glbRelatorioCancelado Then

                'itera entre as colunas recebidas no Container de Dados
                For loopColunas = 1 To parContainerData.FieldCount

                    ' Index is moved only within the list; columns past it fall to the type
                    ' default in each If.
                    If loopColunas <= containerAlinhamento.Count Then
                        containerAlinhamento.Index = loopColunas
                    End If

                    'verifica o padrao da cor da linha
                    corLinha = enuIndiceCores.Branco
                    ' Here the colour value is used directly as enuIndiceCores, without the
                    ' 255/15/48 mapping of the grid export.
                    If containerTemporario.FieldExists("idCorLinha") Then
                        corLinha = containerTemporario.FieldByName("idCorLinha").AsCurrency
                    End If

                    'atualiza padrao da cor da fonte
                    corFonte = enuIndiceCores.Preto
                    If containerTemporario.FieldExists("idCorFonte") Then
                        corFonte = containerTemporario.FieldByName("idCorFonte").AsCurrency
                    End If

                    If parContainerData.Field(loopColunas).DataType = enuContainerDataType.TypeDateTime Then
                        supXLSImprimeCelula(parContainerData.Field(loopColunas).AsDate, linhaImpressa, loopColunas, If(containerAlinhamento.Count >= loopColunas, containerAlinhamento.Field(1).AsString, "E"), _
                                            0, 0, "", corFonte, _
                                            corLinha, _
                                            "C", _
                                            XL_FORMATO.xFormato24, "", True, 0)

                    ElseIf parContainerData.Field(loopColunas).DataType = enuContainerDataType.TypeCurrency Then
                        supXLSImprimeCelula(parContainerData.Field(loopColunas).AsCurrency, linhaImpressa, loopColunas, If(containerAlinhamento.Count >= loopColunas, containerAlinhamento.Field(1).AsString, "D"), 0, 0, "", _
                                            corFonte, _
                                            corLinha, _
                                            "C", _
                                            XL_FORMATO.xFormatoMonetario, "", True, 0)

                    ElseIf parContainerData.Field(loopColunas).DataType = enuContainerDataType.TypeInteger Then
                        supXLSImprimeCelula(parContainerData.Field(loopColunas).AsInteger, linhaImpressa, loopColunas, If(containerAlinhamento.Count >= loopColunas, containerAlinhamento.Field(1).AsString, "D"), 0, 0, "", _
                                            corFonte, _
                                            corLinha, _
                                            "C", _
                                            XL_FORMATO.xFormatoMonetario, "", True, 0)

                    ElseIf parContainerData.Field(loopColunas).DataType = enuContainerDataType.TypeCheckBox Then
                        ' Check boxes print as "V" or "F".
                        supXLSImprimeCelula(If(parContainerData.Field(loopColunas).Value = True, "V", "F"), linhaImpressa, loopColunas, If(containerAlinhamento.Count >= loopColunas, containerAlinhamento.Field(1).AsString, "C"), 0, 0, "", _
                                            corFonte, _
                                            corLinha, _
                                            "C", _
                                            XL_FORMATO.xFormatoSimNao, "", True, 0)

                    ElseIf parContainerData.Field(loopColunas).DataType = enuContainerDataType.TypeString And Not VB6Methods.IsNumeric6(parContainerData.Field(loopColunas).AsString) Then
                        supXLSImprimeCelula(parContainerData.Field(loopColunas).AsString, linhaImpressa, loopColunas, If(containerAlinhamento.Count >= loopColunas, containerAlinhamento.Field(1).AsString, "E"), 0, 0, "", _
                    corFonte, _
                    corLinha, _
                    "C", _
                    XL_FORMATO.xFormatoSimNao, "", True, 0)

                    ElseIf parContainerData.Field(loopColunas).DataType = enuContainerDataType.TypeString And VB6Methods.IsNumeric6(parContainerData.Field(loopColunas).AsString) Then
                        supXLSImprimeCelula(parContainerData.Field(loopColunas).AsString, linhaImpressa, loopColunas, If(containerAlinhamento.Count >= loopColunas, containerAlinhamento.Field(1).AsString, "D"), 0, 0, "", _
                    corFonte, _
                    corLinha, _
                    "C", _
                    XL_FORMATO.xFormatoSimNao, "", True, 0)
                    Else
                        ' Any other field type raises an error, leaving the rows already written
                        ' on the sheet.
                        Err.Raise("0", "Internal", "Tipo de dado do Container não é suportado!")
                    End If

                    ' From here on, the title container also records the longest value per column
                    ' for auto sizing. Its text is overwritten only after the titles were printed,
                    ' so the sheet is unaffected. Currency is measured as formatted: 1234567.5
                    ' becomes "1,234,567.50", 12 characters.
                    containerTitulocolunas.Index = loopColunas
                    If parContainerData.Field(loopColunas).DataType = enuContainerDataType.TypeCurrency Then
                        If VB6Methods.Len6(containerTitulocolunas.FieldByName("Titulo").AsString) < VB6Methods.Len6(VB6Methods.Format6(parContainerData.Field(loopColunas).AsString, "###,###,###,##0.00", 0, 0)) Then
                            containerTitulocolunas.FieldByName("Titulo").AsString = VB6Methods.Format6(parContainerData.Field(loopColunas).AsString, "###,###,###,##0.00", 0, 0)
                        End If
                        'Ajusta o titulo a coluna
                    Else

                        If VB6Methods.Len6(containerTitulocolunas.FieldByName("Titulo").AsString) < VB6Methods.Len6(parContainerData.Field(loopColunas).AsString) Then
                            containerTitulocolunas.FieldByName("Titulo").AsString = parContainerData.Field(loopColunas).AsString
                        End If
                        'Ajusta o titulo a coluna
                    End If

                Next

                supXLSAjustaLinha(linhaImpressa, 15)
                ' After the For, loopColunas is FieldCount + 1, so the - 1 gives the last column.
                supXLSPoeBordas(linhaImpressa, 1, linhaImpressa, loopColunas - 1, XL_BORDAEXTERNA.xBranca, 1, 0, 1, 1, 0, 0, 0)
                supXLSPulaLinha(1, linhaImpressa)

                parContainerData.MoveNext()
                ' Both cursors move together so the colour copy stays on the same row as the data.
                containerTemporario.MoveNext()

            Else

                parContainerData.MoveLast()
                containerTemporario.MoveLast()
            End If
        End While


        'Ajusta o tamanho automáticamente
        If Not glbRelatorioCancelado And parTamanhoColunas = "" Then
            containerTitulocolunas.MoveFirst()

            While Not containerTitulocolunas.EOF
                supXLSAjustaColuna(containerTitulocolunas.Index, (If(parContainerData.Field(containerTitulocolunas.Index).DataType = enuContainerDataType.TypeString, 1.25, 1)) * VB6Methods.Len6(containerTitulocolunas.FieldByName("Titulo").AsString))
                containerTitulocolunas.MoveNext()
            End While
        End If

        If parFinalizaRelatorio Then
            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita,
                      glbnrMargemSuperior, glbnrMargemInferior, _
                      glbnrMargemCabecSuperior, glbnrMargemCabecInferior, _
                      glbnrOrientacao, 70)
            supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        If Not VB6VariantMethods.IsMissing6(parLinhaXLS) Then
            parLinhaXLS = linhaImpressa
        End If

        containerTemporario = Nothing
    End Sub

    ''' <summary>
    ''' Returns the cell as text: currency with two decimals and thousand separators, dates as
    ''' dd/mm/yyyy, and anything else as its string.
    ''' </summary>
    Private Function funRetornaValorCelula(ByVal parGriData As SULibrary.clsGridData, ByVal parColuna As Short) As String
        Dim valorCelula As String = ""

        Select Case parGriData.Dados.Field(parColuna).DataType
            Case SULibrary.enuContainerDataType.TypeCurrency
                funRetornaValorCelula = VB6Methods.Format6(parGriData.Dados.Field(parColuna).AsCurrency, "####,###,###,##0.00", 0, 0)

            Case SULibrary.enuContainerDataType.TypeDateTime
                funRetornaValorCelula = VB6Methods.Format6(parGriData.Dados.Field(parColuna).AsDate, "dd/mm/yyyy", 0, 0)

            Case Else
                valorCelula = parGriData.Dados.Field(parColuna).AsString

                'se primeira letra do valor de uma celula for '=' 
                'o excel joga uma formula que da erro, pois nao pode ter texto dentro desta formula. O tamanho do texto também tem que ser o permitido de caracteres
                'para evitar este erro, deve-se colocar espaco antes, para nao contar como formula. Esta formula se repete 3 vezes
                If Mid(valorCelula, 1, 1) = "=" Then
                    ' Example: "=TOTAL" is written as " =TOTAL".
                    valorCelula = " " & valorCelula
                End If

                funRetornaValorCelula = valorCelula
        End Select

    End Function

End Module
