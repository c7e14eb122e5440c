' Routes spreadsheet drawing calls either to the Excel helper library or to a data container, and
' builds an XML export of the annex from ten record containers. Every private wrapper checks the
' module-level mode glfGeracao: screen mode forwards the call with its arguments unchanged, while
' the other mode either records cell contents through subInsereContainer or does nothing. Both
' public entry points run the same sequence: InitContainerAnexo8, then ImprimeRelatorio2015 with
' last argument 2, then a builder that receives the module-level glfAnexo8* containers. The XML
' builder reads those containers in a fixed order and numbers lines with one running counter
' across all fourteen groups. It splits two of the containers into consecutive groups by counter
' thresholds.
Imports GARMETIX.Financeira.Dominio
Imports CP.ExportadorStimulsoft

Partial Public Module modAnexo8_RREO

    'XLS: pulado linha
    Private Sub subXLSPulaLinha(Optional ByVal parIncremento As Short = 1, Optional ByRef parLinha As Integer = 0)
        ' Screen mode lets the Excel helper move the row, passing parLinha ByRef. The other mode
        ' only adds the increment, so calling code can use the same row arithmetic in both modes.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSPulaLinha(parIncremento, parLinha)
        Else 'eGeracaoIA
            ' Worked example: parLinha 10 with parIncremento 2 leaves parLinha at 12. With the
            ' defaults, the row advances by 1.
            parLinha = parLinha + parIncremento
        End If
    End Sub

    'XLS: imprime celula
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", _
                                    Optional ByVal parTamFonte As Short = 0, Optional ByVal parEstiloFonte As SULibrary.XL_ESTILO = 0, Optional ByVal parNomeFonte As String = "", Optional ByVal parCorFonte As SULibrary.enuIndiceCores = 0, _
                                    Optional ByVal parCorFundo As SULibrary.enuIndiceCores = 0, Optional ByVal parAlinhaVertical As String = "", Optional ByVal xlFormato As SULibrary.XL_FORMATO = 0, Optional ByVal parFormatoPersonalizado As String = "", _
                                    Optional ByVal parRetornoAutomatico As Boolean = False, Optional ByVal parRecuo As Short = 0)
        ' Font, colour, border, format and indent arguments only matter for the Excel helper. The
        ' container path keeps just the content and its row and column.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, _
                                                                parCorFundo, parAlinhaVertical, xlFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else 'eGeracaoIA
            ' When glfModeloGeracao is 6, cells are dropped entirely in this mode. Calls still
            ' return normally, so the caller's loop carries on unchanged.
            If glfModeloGeracao <> 6 Then 'quadro A nao vai para os dados para o agente IA
                ' The cell is stored under the current frame held in glfQuadro at the same row and
                ' column the sheet would use. glfQuadro must therefore be set before the cells of
                ' each frame are printed.
                subInsereContainer(glfQuadro, parConteudo, parLinha, parColuna)
            End If
        End If
    End Sub

    'XLS: ajuste de linha
    Private Sub subXLSAjustaLinha(ByVal parLinha As Integer, Optional ByVal parAltura As Double = 0)
        ' Row height has no counterpart in the container output, so the non-screen branch is left
        ' empty on purpose.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSAjustaLinha(parLinha, parAltura)
        Else 'eGeracaoIA

        End If
    End Sub

    'XLS: funcao para agrupar celulas para caso de cabecalho de grupos (pai/filho) ou caso necessario para totalizacao
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parOrientacao As Short = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)
        ' Cell merging is layout only. In the non-screen mode, merged regions are not recorded,
        ' and each cell keeps whatever content was printed into it.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        Else 'eGeracaoIA

        End If
    End Sub

    'XLS: funcao para por bordas as celulas
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, _
                                Optional ByVal parBeirada As SULibrary.XL_BORDAEXTERNA = 0, Optional ByVal parEspessura As Short = 0, Optional ByVal parEstiloBorda As Short = 0, _
                                Optional ByVal parInterna As SULibrary.XL_BORDAINTERNA = 0, Optional ByVal parEspessuraInterna As Short = 0, Optional ByVal parEstiloBordaInterna As Short = 0, _
                                Optional ByVal parCorBorda As SULibrary.enuIndiceCores = 0, Optional ByVal parCorBordaInterna As SULibrary.enuIndiceCores = 0)
        ' Borders are purely visual, so nothing is forwarded outside screen mode.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        Else 'eGeracaoIA

        End If
    End Sub

    'XLS: nova página
    Private Sub subXLSNovaPagina(ByRef parLinha As Integer)
        ' parLinha is ByRef so the Excel helper can move the row to the new page. In the other
        ' mode the row counter is left untouched, so no rows are skipped in the container.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSNovaPagina(parLinha)
        Else 'eGeracaoIA

        End If
    End Sub

    'XLS: ajuste de colunas
    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)
        ' Column width is ignored outside screen mode.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSAjustaColuna(parColuna, parLargura)
        Else 'eGeracaoIA

        End If
    End Sub

    'XLS: ajuste de página
    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0 _
                                                , Optional ByVal parMargemSuperior As Double = 0, Optional ByVal parMargemInferior As Double = 0, Optional ByVal parMargemCabecSuperior As Double = 0 _
                                                , Optional ByVal parMargemCabecInferior As Double = 0, Optional ByVal parOrientacao As Short = 0, Optional ByVal parReduzTamanho As Short = 0)
        ' Margins, orientation and scaling only apply to the Excel page setup. The container mode
        ' ignores them.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        Else 'eGeracaoIA

        End If
    End Sub

    'XLS: finaliza impressao
    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "" _
                                                    , Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = False, Optional ByVal parImprimirCabecalho As Boolean = True)
        ' Outside screen mode there is no sheet to finalise, so titles and page-break settings
        ' passed here have no effect.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            SULibrary.modSUEXCEL.supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        Else 'eGeracaoIA

        End If
    End Sub

    ''' <summary>
    ''' Runs the report and then writes the XML file from the resulting containers. The builder's
    ''' Boolean result is discarded, and this function returns True whenever no exception occurs.
    ''' </summary>
    Public Function funGeraContainerXML_Anexo08RREO(ByVal parChkMilhares As Boolean, ByVal pardtMesInicial As String, ByVal pardtMesFinal As String, ByVal parCdUG As String) As Boolean
        ' Order matters: InitContainerAnexo8 runs before ImprimeRelatorio2015, and the builder is
        ' called only after both.
        Call InitContainerAnexo8()
        'MARCADO PARA NOVOS LAYOUTS
        Call ImprimeRelatorio2015(parChkMilhares, pardtMesInicial, pardtMesFinal, parCdUG, 2)

        ' The ten module-level containers are passed in the order the builder expects its
        ' parameters. Swapping two of them would put one container's fields under another group,
        ' or fail when a field name is absent.
        Call funGeraXML_Anexo08RREO(glfAnexo8ReceitasEnsino, glfAnexo8DespesasFundeb, glfAnexo8DedIndicFundeb, glfAnexo8ExercSubsequente, glfAnexo8ManutencaoReceita, glfAnexo8ManutencaoDespesa, glfAnexo8DeducoesConstit, glfAnexo8OutrasControle, glfAnexo8RestosAPagar, glfAnexo8FluxoFinanceiro)
        Return True
    End Function

    ''' <summary>
    ''' Same sequence as the XML entry point, but ends in funGeraContainerIA_Anexo08RREO. Its result
    ''' is also ignored, and True is returned.
    ''' </summary>
    Public Function funGeraIA_Anexo08RREO(ByVal parChkMilhares As Boolean, ByVal pardtMesInicial As String, ByVal pardtMesFinal As String, ByVal parCdUG As String) As Boolean
        Call InitContainerAnexo8()
        'MARCADO PARA NOVOS LAYOUTS
        Call ImprimeRelatorio2015(parChkMilhares, pardtMesInicial, pardtMesFinal, parCdUG, 2)

        ' Receives the same ten glfAnexo8* containers in the same order as the XML builder.
        Call funGeraContainerIA_Anexo08RREO(glfAnexo8ReceitasEnsino, glfAnexo8DespesasFundeb, glfAnexo8DedIndicFundeb, glfAnexo8ExercSubsequente, glfAnexo8ManutencaoReceita, glfAnexo8ManutencaoDespesa, glfAnexo8DeducoesConstit, glfAnexo8OutrasControle, glfAnexo8RestosAPagar, glfAnexo8FluxoFinanceiro)
        Return True
    End Function

    ''' <summary>
    ''' funGeraXML_Anexo08RREO
    ''' Esta funcao gera XML para leitura por parte do Observatorio de Despesas.
    ''' </summary>
    ''' <param name="parReceitasEnsino">Container de Receitas Ensino</param>
    Public Function funGeraXML_Anexo08RREO(ByVal parReceitasEnsino As SULibrary.clsContainer, ByVal parDespesasFundeb As SULibrary.clsContainer, ByVal parDedIndicFundeb As SULibrary.clsContainer, _
                                          ByVal parExercSubsequente As SULibrary.clsContainer, ByVal parManutencaoReceita As SULibrary.clsContainer, ByVal parManutencaoDespesa As SULibrary.clsContainer, _
                                          ByVal parDeducoesConstit As SULibrary.clsContainer, ByVal parOutrasControle As SULibrary.clsContainer, ByVal parRestosAPagar As SULibrary.clsContainer, ByVal parFluxoFinanceiro As SULibrary.clsContainer) As Boolean

        ' The XML object is local, so each call starts a new document.
        Dim objXML As SULibrary.clsXML = New SULibrary.clsXML
        ' Nodes are typed Object because they are only passed back into CriaElemento as parent
        ' handles.
        Dim nodAnexo As Object = Nothing
        Dim nodGrupo As Object = Nothing
        Dim nodLinha As Object = Nothing
        ' Holds the realised value of the last line of group 3, which drives the two synthetic
        ' lines of group 4.
        Dim decResultLiq As Decimal
        ' One counter numbers lines across all groups. The exit tests at 42, 56, 68 and 84 compare
        ' against it, so adding or skipping a line anywhere earlier shifts which records land in
        ' later groups.
        Dim shoNumLinha As Short = 0
        ' The document must exist before any CriaElemento call below.
        objXML.CriaDocumento()

        ' The root element carries fixed numero 30 and tipo 3, independent of the period or unit
        ' arguments passed to the entry points.
        nodAnexo = objXML.CriaElemento("anexo")
        objXML.CriaElemento("numero", "30", nodAnexo)
        objXML.CriaElemento("descricao", "Anexo 30 - BG", nodAnexo)
        objXML.CriaElemento("tipo", "3", nodAnexo)

        '''''''''''
        'GRUPO 1
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        ' Group numbers are written as strings, while line numbers further down are written from
        ' the Short counter.
        objXML.CriaElemento("numero", "1", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 1", nodGrupo)

        ' Only groups 1, 5, 6 and 8 to 14 rewind their container. Groups 2, 3 and 7 continue from
        ' wherever the previous loop left the cursor.
        parReceitasEnsino.MoveFirst()
        While Not parReceitasEnsino.EOF
            ' The test runs before the increment, so group 1 gets at most 42 numbered lines. The
            ' record under the cursor at exit is not consumed and becomes the first line of group
            ' 2.
            If shoNumLinha = 42 Then 'na 43 impressa em branco
                Exit While
            End If
            ' Records with exactly this description are skipped without a number, so the records
            ' after them are numbered as if it were absent. The comparison is an exact string
            ' match, so any change in wording or accents stops the skip.
            If parReceitasEnsino.Fields("dsLinha").AsString <> "2.1.3-Parcela referente à CF, art. 159, I, alínea e" Then
                shoNumLinha = shoNumLinha + 1
                nodLinha = objXML.CriaElemento("linha", , nodGrupo)
                ' The line number is the running counter, not the record's position in the
                ' container.
                objXML.CriaElemento("numero", shoNumLinha, nodLinha)
                objXML.CriaElemento("descricao", parReceitasEnsino.Fields("dsLinha").AsString, nodLinha)
                ' Columns are unnamed and positional. The order of these four calls is what tells
                ' a reader which value is which.
                objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlPrevInicial").SQLCurrency, nodLinha)
                objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlPrevAtualizada").SQLCurrency, nodLinha)
                objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlRealizadaBim").SQLCurrency, nodLinha)
                objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlRealizadaPerc").SQLCurrency, nodLinha)
            End If
            ' MoveNext sits outside the If, so a skipped record is still consumed.
            parReceitasEnsino.MoveNext()
        End While

        '''''''''''
        'GRUPO 2
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "2", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 2", nodGrupo)

        ' No MoveFirst here, so reading continues from the record where group 1 stopped.
        While Not parReceitasEnsino.EOF
            ' Group 2 covers counter values 43 to 56, at most 14 records. If the container ends
            ' sooner, the group is shorter and later numbering starts lower.
            If shoNumLinha = 56 Then 'na 51 impressa em branco
                Exit While
            End If
            ' Unlike group 1, there is no description filter here, so every record read is
            ' numbered.
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parReceitasEnsino.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlPrevInicial").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlPrevAtualizada").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlRealizadaBim").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlRealizadaPerc").SQLCurrency, nodLinha)
            parReceitasEnsino.MoveNext()
        End While

        '''''''''''
        'GRUPO 3
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "3", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 3", nodGrupo)
        decResultLiq = 0
        While Not parReceitasEnsino.EOF
            If shoNumLinha = 68 Then 'na 62 deve constar valor de 12 a impressao
                Exit While
            End If
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parReceitasEnsino.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlPrevInicial").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlPrevAtualizada").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlRealizadaBim").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parReceitasEnsino.Fields("vlRealizadaPerc").SQLCurrency, nodLinha)
            If shoNumLinha = 68 Then 'ao imprimir ultima linha salva os valores de fundeb para imprimir linhas 72 e 72a (grupo 4)
                decResultLiq = parReceitasEnsino.Fields("vlRealizadaBim").SQLCurrency
            End If
            parReceitasEnsino.MoveNext()
        End While

        '''''''''''
        'GRUPO 4
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "4", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 4", nodGrupo)

        'Linha 1 do grupo 4
        shoNumLinha = shoNumLinha + 1
        ' Each of these lines has a single column, unlike the four columns of groups 1 to 3.
        nodLinha = objXML.CriaElemento("linha", , nodGrupo)
        objXML.CriaElemento("numero", shoNumLinha, nodLinha)
        objXML.CriaElemento("descricao", "[SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) > 0] = ACRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB", nodLinha)
        ' The positive part goes to the first line. With 1500.00 it writes 1500.00; with -200.00
        ' or 0 it writes 0.
        If decResultLiq > 0 Then
            ' The value is written with its own sign.
            objXML.CriaElemento("coluna", decResultLiq, nodLinha)
        Else
            objXML.CriaElemento("coluna", 0, nodLinha)
        End If

        'Linha 2 do grupo 4
        shoNumLinha = shoNumLinha + 1
        nodLinha = objXML.CriaElemento("linha", , nodGrupo)
        objXML.CriaElemento("numero", shoNumLinha, nodLinha)
        objXML.CriaElemento("descricao", "[SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) > 0] = DECRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB", nodLinha)
        ' The negative part goes to the second line. With -200.00 it writes -200.00, keeping the
        ' minus sign; with 1500.00 or 0 it writes 0.
        If decResultLiq < 0 Then
            objXML.CriaElemento("coluna", decResultLiq, nodLinha)
        Else
            objXML.CriaElemento("coluna", 0, nodLinha)
        End If

        '''''''''''
        'GRUPO 5
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "5", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 5", nodGrupo)

        ' Every record of the expense container is exported, with seven columns each.
        parDespesasFundeb.MoveFirst()
        ' The number of records here decides where group 6 stops, because group 6 exits on a fixed
        ' counter value.
        While Not parDespesasFundeb.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parDespesasFundeb.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parDespesasFundeb.Fields("vlDotInicial").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parDespesasFundeb.Fields("vlDotAtualizada").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parDespesasFundeb.Fields("vlEmpBimestre").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parDespesasFundeb.Fields("vlEmpPercentual").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parDespesasFundeb.Fields("vlLiqBimestre").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parDespesasFundeb.Fields("vlLiqPercentual").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parDespesasFundeb.Fields("vlInscRestosNP").SQLCurrency, nodLinha)
            parDespesasFundeb.MoveNext()
        End While

        '''''''''''
        'GRUPO 6
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "6", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 6", nodGrupo)

        ' Rewinds the deductions container, which groups 6 and 7 share.
        parDedIndicFundeb.MoveFirst()
        While Not parDedIndicFundeb.EOF
            If shoNumLinha = 84 Then '2.2.3.1
                Exit While
            End If
            ' Each of these lines carries one value column.
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parDedIndicFundeb.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parDedIndicFundeb.Fields("vlValor").SQLCurrency, nodLinha)
            parDedIndicFundeb.MoveNext()
        End While

        '''''''''''
        'GRUPO 7
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "7", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 7", nodGrupo)

        ' Continues without rewinding, so group 7 receives every deductions record that group 6
        ' did not take.
        While Not parDedIndicFundeb.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parDedIndicFundeb.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parDedIndicFundeb.Fields("vlValor").SQLCurrency, nodLinha)
            parDedIndicFundeb.MoveNext()
        End While

        '''''''''''
        'GRUPO 8
        '''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "8", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 8", nodGrupo)

        ' Groups 8 to 14 each rewind their own container and export all of its records, with no
        ' limit.
        parExercSubsequente.MoveFirst()
        While Not parExercSubsequente.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parExercSubsequente.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parExercSubsequente.Fields("vlValor").SQLCurrency, nodLinha)
            parExercSubsequente.MoveNext()
        End While

        '''''''''''''
        'GRUPO 9
        '''''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "9", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 9", nodGrupo)

        ' Same four revenue columns as groups 1 to 3, read from a different container.
        parManutencaoReceita.MoveFirst()
        While Not parManutencaoReceita.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parManutencaoReceita.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoReceita.Fields("vlPrevInicial").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoReceita.Fields("vlPrevAtualizada").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoReceita.Fields("vlRealizadaBim").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoReceita.Fields("vlRealizadaPerc").SQLCurrency, nodLinha)
            parManutencaoReceita.MoveNext()
        End While

        '''''''''''''
        'GRUPO 10
        '''''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "10", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 10", nodGrupo)

        ' Same seven expense columns as group 5.
        parManutencaoDespesa.MoveFirst()
        While Not parManutencaoDespesa.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parManutencaoDespesa.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoDespesa.Fields("vlDotInicial").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoDespesa.Fields("vlDotAtualizada").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoDespesa.Fields("vlEmpBimestre").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoDespesa.Fields("vlEmpPercentual").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoDespesa.Fields("vlLiqBimestre").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoDespesa.Fields("vlLiqPercentual").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parManutencaoDespesa.Fields("vlInscRestosNP").SQLCurrency, nodLinha)
            parManutencaoDespesa.MoveNext()
        End While

        '''''''''''''
        'GRUPO 11
        '''''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "11", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 11", nodGrupo)

        ' One value column per line.
        parDeducoesConstit.MoveFirst()
        While Not parDeducoesConstit.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parDeducoesConstit.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parDeducoesConstit.Fields("vlValor").SQLCurrency, nodLinha)
            parDeducoesConstit.MoveNext()
        End While

        '''''''''''''
        'GRUPO 12
        '''''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "12", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 12", nodGrupo)

        ' This group writes six columns. vlLiqPercentual, present in groups 5 and 10, is not read
        ' here.
        parOutrasControle.MoveFirst()
        While Not parOutrasControle.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parOutrasControle.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parOutrasControle.Fields("vlDotInicial").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parOutrasControle.Fields("vlDotAtualizada").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parOutrasControle.Fields("vlEmpBimestre").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parOutrasControle.Fields("vlEmpPercentual").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parOutrasControle.Fields("vlLiqBimestre").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parOutrasControle.Fields("vlInscRestosNP").SQLCurrency, nodLinha)
            parOutrasControle.MoveNext()
        End While

        '''''''''''''
        'GRUPO 13
        '''''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "13", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 13", nodGrupo)

        ' Two columns per line: vlSaldo, then vlCancelado.
        parRestosAPagar.MoveFirst()
        While Not parRestosAPagar.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parRestosAPagar.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parRestosAPagar.Fields("vlSaldo").SQLCurrency, nodLinha)
            objXML.CriaElemento("coluna", parRestosAPagar.Fields("vlCancelado").SQLCurrency, nodLinha)
            parRestosAPagar.MoveNext()
        End While

        '''''''''''''
        'GRUPO 14
        '''''''''''''
        nodGrupo = objXML.CriaElemento("grupo", , nodAnexo)
        objXML.CriaElemento("numero", "14", nodGrupo)
        objXML.CriaElemento("descricao", "Grupo 14", nodGrupo)

        ' One value column per line. This is the last data group before the note element.
        parFluxoFinanceiro.MoveFirst()
        While Not parFluxoFinanceiro.EOF
            shoNumLinha = shoNumLinha + 1
            nodLinha = objXML.CriaElemento("linha", , nodGrupo)
            objXML.CriaElemento("numero", shoNumLinha, nodLinha)
            objXML.CriaElemento("descricao", parFluxoFinanceiro.Fields("dsLinha").AsString, nodLinha)
            objXML.CriaElemento("coluna", parFluxoFinanceiro.Fields("vlValor").SQLCurrency, nodLinha)
            parFluxoFinanceiro.MoveNext()
        End While

        '''''''''''''
        'Nota explicativa
        '''''''''''''
        objXML.CriaElemento("notaExplicativa", "Nota Explicativa", nodAnexo)

        ' The path is glbCaminhoDiretorio plus a fixed file name, so every run targets the same
        ' file. That variable must already hold a directory when this runs.
        objXML.SalvaDocumento(glbCaminhoDiretorio & "\Anexo30.xml")

        ' Every run that reaches this point returns False, after the file has been written.
        ' funGeraContainerXML_Anexo08RREO ignores this value.
        Return False

    End Function

End Module
