' Lays out the report's Excel output and, when no spreadsheet is being produced, captures the same
' cell values into in-memory containers instead. Every subXLS wrapper checks glfGeracaoRelatorio.
' When it is set, the call goes on to modSUEXCEL; otherwise row counting still advances and
' printed cells go through subInsereContainer to the container picked by glfQuadroXLS. The
' sub2018/sub2019 routines build a table of row numbers, indent levels, labels and child-row lists
' for the revenue blocks, sort it deepest level first, and feed each row to subInsereReceitas.
' That routine adds a missing row to glfReceitas or glfReceitasPF using funRetornaValorCalculado,
' or only re-labels a row that already exists.
Imports SULibrary.DTO
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Partial Public Class clsSICONFI_RREO_ANEXO04

    '==================== SISTEMA FINANCEIRO =================================================
    '===========================================================================================
    '=  Procedimento.: Retorna o mês 
    '===========================================================================================
    Private Function funRetornaMes(ByVal parMes As Object) As String

        ' Slices a 36-character string in steps of three to get a three-letter month abbreviation.
        ' parMes 1 starts at position 1 ("Jan"), parMes 4 at 1 + 3*3 = 10 ("Abr"), and parMes 12
        ' at 1 + 11*3 = 34 ("Dez"). parMes is an Object, so the arithmetic is late-bound. Mid$
        ' raises an ArgumentException when the start is below 1 (parMes 0 gives -2). It returns an
        ' empty string for parMes 13, whose start of 37 lies past the end of the text.
        funRetornaMes = Mid$("JanFevMarAbrMaiJunJulAgoSetOutNovDez", 1 + (parMes - 1) * 3, 3)

    End Function

    '===========================================================================================
    '=  Procedimento.: Controla a quebra de linha no relatório 
    '=  Parametros...: parIncremento: número de linhas para saltar
    '=                 parLinha: número da linha corrente - referência
    '===========================================================================================
    Private Sub subXLSPulaLinha(Optional ByVal parIncremento As Short = 1, Optional ByRef parLinha As Integer = 0)

        ' The two branches keep the row counter meaningful in both modes: the spreadsheet helper
        ' handles the jump when a sheet is being built, and otherwise the counter is advanced
        ' locally, so callers can keep using the same row arithmetic whether or not Excel is
        ' involved.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSPulaLinha(parIncremento, parLinha)

        Else

            ' Without a spreadsheet the row counter moves by parIncremento alone. With the
            ' defaults a counter at 10 becomes 11, and subXLSPulaLinha(2, linha) takes it from 10
            ' to 12. Because parLinha is ByRef, the caller's own variable is the one changed.
            parLinha = parLinha + parIncremento

        End If

    End Sub

    '===========================================================================================
    '=  Procedimento.: Imprimi conteúdo em uma célula 
    '=  Parametros...: parConteudo: informação a ser impresso 
    '=                 parLinha: número da linha corrente 
    '=                 parColuna: número da coluna corrente  
    '=                 parAlinhamento: H - Horizontal ; V - Vertical  
    '=                 parTamFonte: Tamanho da fonte  
    '=                 parEstiloFonte: xlNormal, xlNegrito, xlSublinhado, xlItalico,
    '=                                 xlNegritoSublinhado, xlNegritoItalico, 
    '=                                 xlItalicoSublinhado, xlNegritoItalicoSublinhado
    '=                 parNomeFonte: Descrição do Nome da Fonte Courier New / Arial / Times New Roman
    '=                 parCorFonte: xlCWNegro, xlCWMarrom, xlCWOliva, xlCWVerdeEscuro, xlCWAzulMarinho, 
    '=                              xlCWIndigo, xlCWCinzaEscuro, xlCWVerdeFloresta, xlCWMarromEscuro, 
    '=                              xlCWAzulAco, xlCWAzul, xlCWTeal, xlCWVerde, xlCWVerdeMar, xlCWAmareloTaxi, 
    '=                              xlCWOuro, xlCWLaranjaAmarelado, xlCWPrata, xlCWAmareloOuro, 
    '=                              xlCWCinzaEscuro, xlCWLavanda, xlCWVermelho, xlCWSalmao, 
    '=                              xlCWLimaoAmarelado, xlCWTurquesa, xlCWFucsia, xlCWOrquidea, xlCWAmarelo, 
    '=                              xlCWCiano, xlCWPurpura, xlCWMarron, xlCWVermelhoEscuro, xlCWVerdeOliva, 
    '=                              xlCWCinzaMedio, xlCWAzulRoyal, xlCWCinzaAzulado, xlCWAmareloMostarda, 
    '=                              xlCWAcafrao, xlCWAzulMeiaNoite, xlCWBege, xlCWSelecao, xlCWVerde, 
    '=                              xlCWLaranja, xlCWRosa, xlCWVerdeClaro, xlCWTomate, xlCWSky
    '=                 parCorFundo: xlCWNegro, xlCWMarrom, xlCWOliva, xlCWVerdeEscuro, xlCWAzulMarinho, 
    '=                              xlCWIndigo, xlCWCinzaEscuro, xlCWVerdeFloresta, xlCWMarromEscuro, 
    '=                              xlCWAzulAco, xlCWAzul, xlCWTeal, xlCWVerde, xlCWVerdeMar, xlCWAmareloTaxi, 
    '=                              xlCWOuro, xlCWLaranjaAmarelado, xlCWPrata, xlCWAmareloOuro, 
    '=                              xlCWCinzaEscuro, xlCWLavanda, xlCWVermelho, xlCWSalmao, 
    '=                              xlCWLimaoAmarelado, xlCWTurquesa, xlCWFucsia, xlCWOrquidea, xlCWAmarelo, 
    '=                              xlCWCiano, xlCWPurpura, xlCWMarron, xlCWVermelhoEscuro, xlCWVerdeOliva, 
    '=                              xlCWCinzaMedio, xlCWAzulRoyal, xlCWCinzaAzulado, xlCWAmareloMostarda, 
    '=                              xlCWAcafrao, xlCWAzulMeiaNoite, xlCWBege, xlCWSelecao, xlCWVerde, 
    '=                              xlCWLaranja, xlCWRosa, xlCWVerdeClaro, xlCWTomate, xlCWSky
    '=                 parAlinhaVertical: T - Topo ; C - Centralizado ; B - Baixo 
    '=                 parFormato: xlTexto, xlNumeroLocal, xlContabil, xlContabilReais, 
    '=                             xlPorcentagem, xlNumeroDecimal1, xlNumeroDecimal2, xlNumeroMilharDecimal1, 
    '=                             xlNumeroMilharDecimal2, xlData, xlDataHora 
    '===========================================================================================
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", _
                                    Optional ByVal parTamFonte As Short = Nothing, Optional ByVal parEstiloFonte As SULibrary.XL_ESTILO = Nothing, Optional ByVal parNomeFonte As String = "", _
                                    Optional ByVal parCorFonte As SULibrary.enuIndiceCores = Nothing, Optional ByVal parCorFundo As SULibrary.enuIndiceCores = Nothing, _
                                    Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As SULibrary.XL_FORMATO = Nothing, _
                                    Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = Nothing, _
                                    Optional ByVal parRecuo As Short = Nothing)

        ' The font, colour, alignment, format and indent arguments matter only for the sheet. In
        ' capture mode just the content and the column decide what happens to the value.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, _
                                                parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else

            ' Capture mode hands the cell to subInsereContainer, which uses the column to decide
            ' whether the value opens a new container row or fills an amount field. The row number
            ' is passed along but subInsereContainer never reads it, so container rows follow the
            ' order of the calls rather than parLinha.
            Call subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna)

        End If

    End Sub

    '===========================================================================================
    '=  Procedimento.: Coloca Bordas nas células demarcadas 
    '=  Parametros...: parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal: área a ser bordada 
    '=                 parBeirada: xlBEBaixo, xlBECima, xlBEEsquerda, xlBEDireita 
    '=                 parEspessura: xlBETodos,xlBECimaBaixoEsquerdaDireita, 
    '=                               xlBECimaBaixo, xlBEDuplaBaixo 
    '=                 parEstiloBorda: xlBESSemBorda, xlBESContornoFino, xlBESTracoFino, 
    '=                                 xlBESPontoFino, xlBESTracoPontoFino, xlBESTracoPontoPontoFino, 
    '=                                 xlBESPontiagudoFino, xlBESDuplaFina, xlBESPontoPontoFino
    '=                 parInterna: xlBISemInterior, xlBISHorizontal, xlBISVertical
    '=                 parEstiloBordaInterna: xlBISSemBorda, xlBISContornoFino, xlBISTracoFino, 
    '=                                        xlBISPontoFino, xlBISTracoPontoFino, 
    '=                                        xlBISTracoPontoPontoFino, xlBISPontiagudoFino, xlBISDuplaFina, 
    '=                                        xlBISPontoFino
    '=                 parCorBorda: xlCWNegro, xlCWMarrom, xlCWOliva, xlCWVerdeEscuro, xlCWAzulMarinho, 
    '=                              xlCWIndigo, xlCWCinzaEscuro, xlCWVerdeFloresta, xlCWMarromEscuro, 
    '=                              xlCWAzulAco, xlCWAzul, xlCWTeal, xlCWVerde, xlCWVerdeMar, xlCWAmareloTaxi, 
    '=                              xlCWOuro, xlCWLaranjaAmarelado, xlCWPrata, xlCWAmareloOuro, 
    '=                              xlCWCinzaEscuro, xlCWLavanda, xlCWVermelho, xlCWSalmao, 
    '=                              xlCWLimaoAmarelado, xlCWTurquesa, xlCWFucsia, xlCWOrquidea, xlCWAmarelo, 
    '=                              xlCWCiano, xlCWPurpura, xlCWMarron, xlCWVermelhoEscuro, xlCWVerdeOliva, 
    '=                              xlCWCinzaMedio, xlCWAzulRoyal, xlCWCinzaAzulado, xlCWAmareloMostarda, 
    '=                              xlCWAcafrao, xlCWAzulMeiaNoite, xlCWBege, xlCWSelecao, xlCWVerde, 
    '=                              xlCWLaranja, xlCWRosa, xlCWVerdeClaro, xlCWTomate, xlCWSky
    '=                 parCorBordaInterna: xlCWNegro, xlCWMarrom, xlCWOliva, xlCWVerdeEscuro, xlCWAzulMarinho, 
    '=                                     xlCWIndigo, xlCWCinzaEscuro, xlCWVerdeFloresta, xlCWMarromEscuro, 
    '=                                     xlCWAzulAco, xlCWAzul, xlCWTeal, xlCWVerde, xlCWVerdeMar, 
    '=                                     xlCWAmareloTaxi, xlCWOuro, xlCWLaranjaAmarelado, xlCWPrata, 
    '=                                     xlCWAmareloOuro, xlCWCinzaEscuro, xlCWLavanda, xlCWVermelho, 
    '=                                     xlCWSalmao, xlCWLimaoAmarelado, xlCWTurquesa, xlCWFucsia, 
    '=                                     xlCWOrquidea, xlCWAmarelo, xlCWCiano, xlCWPurpura, xlCWMarron, 
    '=                                     xlCWVermelhoEscuro, xlCWVerdeOliva, xlCWCinzaMedio, xlCWAzulRoyal, 
    '=                                     xlCWCinzaAzulado, xlCWAmareloMostarda, xlCWAcafrao, 
    '=                                     xlCWAzulMeiaNoite, xlCWBege, xlCWSelecao, xlCWVerde, xlCWLaranja, 
    '=                                     xlCWRosa, xlCWVerdeClaro, xlCWTomate, xlCWSky
    '===========================================================================================
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, _
                                Optional ByVal parBeirada As SULibrary.XL_BORDAEXTERNA = Nothing, Optional ByVal parEspessura As Short = Nothing, _
                                Optional ByVal parEstiloBorda As Short = Nothing, Optional ByVal parInterna As SULibrary.XL_BORDAINTERNA = Nothing, _
                                Optional ByVal parEspessuraInterna As Short = Nothing, Optional ByVal parEstiloBordaInterna As Short = Nothing, _
                                Optional ByVal parCorBorda As SULibrary.enuIndiceCores = Nothing, Optional ByVal parCorBordaInterna As SULibrary.enuIndiceCores = Nothing)

        ' Borders have no counterpart in the captured containers, so with glfGeracaoRelatorio off
        ' this call does nothing at all.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, _
                                            parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If

    End Sub

    '===========================================================================================
    '=  Procedimento.: Controla a quebra de página 
    '=  Parametros...: parLinha: numero da linha
    '===========================================================================================
    Private Sub subXLSNovaPagina(ByRef parLinha As Integer)

        ' Page breaks apply only to the sheet. In capture mode parLinha is left exactly as it was,
        ' unlike subXLSPulaLinha, which still advances it.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSNovaPagina(parLinha)

        End If

    End Sub

    '===========================================================================================
    '=  Procedimento.: Ajusta tamanho das células 
    '=  Parametros...: parColuna: número da coluna corrente  
    '=                 parLargura: tamanho da coluna. Se vazio, o Excel calcula automaticamente 
    '===========================================================================================
    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = Nothing)

        ' Column width is a sheet-only setting. When parLargura is omitted it arrives as 0, and
        ' the header note says Excel then sizes the column itself.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSAjustaColuna(parColuna, parLargura)

        End If

    End Sub

    '===========================================================================================
    '=  Procedimento.: Ajusta tamanho das páginas para impressão 
    '=  Parametros...: parMargemEsquerda: em polegadas - padrão = 0,5 
    '=                 parMargemDireita: em polegadas - padrão = 0,5 
    '=                 parMargemSuperior: em polegadas - padrão = 1 
    '=                 parMargemInferior: em polegadas - padrão = 1 
    '=                 parMargemCabecSuperior: em polegadas - padrão = 0,5 
    '=                 parMargemCabecInferior: em polegadas - padrão = 1 
    '=                 parOrientacao: 0 - Retrato / 1 - Paisagem - padrão = 0 
    '=                 parReduzTamanho: % de redução - padrão = 100% 
    '===========================================================================================
    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = Nothing, Optional ByVal parMargemDireita As Double = Nothing, _
                                   Optional ByVal parMargemSuperior As Double = Nothing, Optional ByVal parMargemInferior As Double = Nothing, _
                                   Optional ByVal parMargemCabecSuperior As Double = Nothing, Optional ByVal parMargemCabecInferior As Double = Nothing, _
                                   Optional ByVal parOrientacao As Short = Nothing, Optional ByVal parReduzTamanho As Short = Nothing)

        ' Margins, orientation and scaling are forwarded only when a sheet exists. Omitted
        ' arguments reach the helper as zero, and the defaults listed in the header are left to
        ' it.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, _
                                               parOrientacao, parReduzTamanho)
        End If

    End Sub

    '===========================================================================================
    '=  Procedimento.: Finaliza a geração do relatório 
    '=  Parametros...: parQuebraPagina: referência de linha/coluna - forma: Alfabeto + Numero Linha - exemplo: A25 
    '=                 parTitulo: Título do Relatório 
    '=                 parNomeCliente: Nome da empresa 
    '=                 parCentralizarPagina: True é centralizado
    '===========================================================================================
    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", _
                                        Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = Nothing, _
                                        Optional ByVal parImprimirCabecalho As Boolean = True)

        ' The finishing step, with the page-break reference such as A25, the title and the header
        ' flag, is forwarded only in spreadsheet mode. In capture mode the call returns without
        ' touching any container.
        If glfGeracaoRelatorio Then


            Call modSUEXCEL.supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)

        End If
    End Sub

    '===========================================================================================
    '=  Procedimento.: Pinta as células demarcadas das cores selecionadas 
    '=  Parametros...: parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal: área da pintura 
    '=                 parCorFundo: xlCWNegro, xlCWMarrom, xlCWOliva, xlCWVerdeEscuro, xlCWAzulMarinho, 
    '=                              xlCWIndigo, xlCWCinzaEscuro, xlCWVerdeFloresta, xlCWMarromEscuro, 
    '=                              xlCWAzulAco, xlCWAzul, xlCWTeal, xlCWVerde, xlCWVerdeMar, xlCWAmareloTaxi, 
    '=                              xlCWOuro, xlCWLaranjaAmarelado, xlCWPrata, xlCWAmareloOuro, 
    '=                              xlCWCinzaEscuro, xlCWLavanda, xlCWVermelho, xlCWSalmao, 
    '=                              xlCWLimaoAmarelado, xlCWTurquesa, xlCWFucsia, xlCWOrquidea, xlCWAmarelo, 
    '=                              xlCWCiano, xlCWPurpura, xlCWMarron, xlCWVermelhoEscuro, xlCWVerdeOliva, 
    '=                              xlCWCinzaMedio, xlCWAzulRoyal, xlCWCinzaAzulado, xlCWAmareloMostarda, 
    '=                              xlCWAcafrao, xlCWAzulMeiaNoite, xlCWBege, xlCWSelecao, xlCWVerde, 
    '=                              xlCWLaranja, xlCWRosa, xlCWVerdeClaro, xlCWTomate, xlCWSky
    '=                 parSombreamento: Carac/Preto=1 a 65 | Carac/Branco=-1 a -65 | Carac/Gris=30,50,70 | 
    '=                                  Brilhante=80,90,40 | Diferente=-6,-25,-35 | Intense=-15,-4,-45
    '===========================================================================================
    Public Sub subXLSPintaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, _
                                  Optional ByVal parCorFundo As SULibrary.enuIndiceCores = Nothing, Optional ByVal parSombreamento As Short = Nothing)

        ' This is the one Public wrapper here, but it follows the same rule as the others: colour
        ' and shading are applied only when glfGeracaoRelatorio is set.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSPintaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parCorFundo, parSombreamento)

        End If

    End Sub

    '===========================================================================================
    '= Procedimento: Agrupa linhas/colunas
    '= Parametros: parLinhainicial/parColunaInicial - Linha/coluna inicial a agrupar
    '=                     parLInhafinal/parColunaFinal - Linha/coluna final a agrupar
    '=                     parOrientação - xlGRColunaDireita
    '=                                     xlGRColunaEsquerda
    '=                                     xlGRLinhaCima
    '=                                     xlGRLinhaBaixo
    '=                     parAutoAjustarAltura - normalmente false, serve para ajustar a altura do agrupamento automaticamente
    '===========================================================================================
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, _
                                    Optional ByVal parOrientacao As Short = Nothing, Optional ByVal parAutoAjustarAltura As Boolean = False)
        ' Grouping rows or columns exists only in the sheet, so capture mode skips the call
        ' entirely.
        If glfGeracaoRelatorio Then

            Call modSUEXCEL.supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)

        End If
    End Sub

    ''' <summary>
    ''' Routes one captured cell into the container of the current report block. A low column holds
    ''' the row's key: any column up to 5 (only column 1 for block 5) inserts a new row and stores
    ''' the content in "chave". Higher columns write amounts into that newest row, shifted by a
    ''' per-block offset. A line must therefore print its key cell before its value cells, and every
    ''' key call opens another row.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short, ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short)

        ' The branch follows glfQuadroXLS itself. The only caller here passes that same global as
        ' parQuadroXML, so the two always agree. A value outside 1 to 7, including 0, matches no
        ' Case and the cell is dropped.
        Select Case glfQuadroXLS

            ' Block 1 writes to glfReceitas.
            Case 1

                ' Columns 1 to 5 are label columns, and any of them opens a new row keyed by its
                ' text.
                If parColuna <= CShort(5) Then

                    glfReceitas.Insert()
                    glfReceitas.FieldByName("chave").AsString = CStr(parConteudo)
                    ' Leaving the Select here stops the label from also being written into an
                    ' amount field by the code below.
                    Exit Select

                End If
                ' Content that IsNumeric6 rejects is stored as 0 rather than converted, so CDec is
                ' only ever given values that passed the check.
                If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then

                    ' Value columns start after the label area, and the offset of 3 maps column 6
                    ' to field 3, column 7 to field 4 and column 9 to field 6.
                    glfReceitas.Field(parColuna - 3).AsCurrency = 0

                Else

                    glfReceitas.Field(parColuna - 3).AsCurrency = CDec(parConteudo)

                End If

            ' Block 2 writes to glfDespesas, with the same key rule and offset of 3 as block 1;
            ' for example, column 8 goes to field 5.
            Case 2

                If parColuna <= CShort(5) Then

                    glfDespesas.Insert()
                    glfDespesas.FieldByName("chave").AsString = CStr(parConteudo)
                    Exit Select

                End If
                ' Non-numeric content becomes 0 here too, keeping every filled amount field
                ' numeric.
                If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then

                    glfDespesas.Field(parColuna - 3).AsCurrency = 0

                Else

                    glfDespesas.Field(parColuna - 3).AsCurrency = CDec(parConteudo)

                End If

            ' Block 3 writes to glfAportes and uses a larger offset of 7, so column 8 maps to
            ' field 1 and column 10 to field 3.
            Case 3

                If parColuna <= CShort(5) Then

                    glfAportes.Insert()
                    glfAportes.FieldByName("chave").AsString = CStr(parConteudo)
                    Exit Select

                End If
                If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then

                    glfAportes.Field(parColuna - 7).AsCurrency = 0

                Else

                    glfAportes.Field(parColuna - 7).AsCurrency = CDec(parConteudo)

                End If

            ' Block 4 writes to glfReservas with an offset of 5, so column 6 maps to field 1 and
            ' column 9 to field 4.
            Case 4

                If parColuna <= CShort(5) Then

                    glfReservas.Insert()
                    glfReservas.FieldByName("chave").AsString = CStr(parConteudo)
                    Exit Select

                End If
                If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then

                    glfReservas.Field(parColuna - 5).AsCurrency = 0

                Else

                    glfReservas.Field(parColuna - 5).AsCurrency = CDec(parConteudo)

                End If

            ' Block 5 writes to glfBens and differs from the others: only column 1 opens a row,
            ' and amounts use the column number unchanged as the field index.
            Case 5

                If parColuna <= CShort(1) Then

                    glfBens.Insert()
                    glfBens.FieldByName("chave").AsString = CStr(parConteudo)
                    Exit Select

                End If
                If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then

                    ' With no offset, column 2 writes field 2 and column 4 writes field 4, and
                    ' unreadable content again becomes 0.
                    glfBens.Field(parColuna).AsCurrency = 0

                Else

                    glfBens.Field(parColuna).AsCurrency = CDec(parConteudo)

                End If

            ' Block 6 writes to glfReceitasIntra with the same layout as block 1: label columns up
            ' to 5 and an offset of 3.
            Case 6

                If parColuna <= CShort(5) Then

                    glfReceitasIntra.Insert()
                    glfReceitasIntra.FieldByName("chave").AsString = CStr(parConteudo)
                    Exit Select

                End If
                If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then

                    glfReceitasIntra.Field(parColuna - 3).AsCurrency = 0

                Else

                    glfReceitasIntra.Field(parColuna - 3).AsCurrency = CDec(parConteudo)

                End If

            ' Block 7 writes to glfDespesasIntra, again with label columns up to 5 and an offset
            ' of 3, matching blocks 1, 2 and 6.
            Case 7

                If parColuna <= CShort(5) Then

                    glfDespesasIntra.Insert()
                    glfDespesasIntra.FieldByName("chave").AsString = CStr(parConteudo)
                    Exit Select

                End If
                If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then

                    glfDespesasIntra.Field(parColuna - 3).AsCurrency = 0

                Else

                    glfDespesasIntra.Field(parColuna - 3).AsCurrency = CDec(parConteudo)

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Adds one revenue line to parDados if no row with that nrLinha exists, or only refreshes its
    ''' label if one does. For a new line, the four amounts come from funRetornaValorCalculado,
    ''' given parDados, the field name and parWhere. parWhere is the dsTotaliza text from the layout
    ''' table, a comma-separated list of row numbers for total lines.
    ''' </summary>
    Private Sub subInsereReceitas(ByVal parNrLinha As Short, ByVal parNivel As Short, ByVal pardsLinha As String, ByVal parWhere As String, ByVal parDados As SULibrary.clsContainer)

        Dim fctVlReceitaPrevistaInicial As Decimal
        Dim fctVlReceitaPrevistaAtualizada As Decimal
        Dim fctVlReceitaArrecadadaLiquidaTotal As Decimal
        Dim fctVlRealizadoAnterior As Decimal

        ' The lookup by nrLinha is the only thing that chooses between creating and re-labelling.
        ' A row already present keeps every amount it holds.
        If Not parDados.LocateWhere("nrLinha=" & CShort(parNrLinha), True) Then

            ' All four amounts are gathered before Insert, while parDados still has no row for
            ' this nrLinha, so the new, still empty row is not yet part of the container when the
            ' values are taken.
            fctVlReceitaPrevistaInicial = funRetornaValorCalculado(parDados, "vlReceitaPrevistaInicial", parWhere)
            fctVlReceitaPrevistaAtualizada = funRetornaValorCalculado(parDados, "vlReceitaPrevistaAtualizada", parWhere)
            fctVlReceitaArrecadadaLiquidaTotal = funRetornaValorCalculado(parDados, "vlReceitaArrecadadaLiquidaTotal", parWhere)
            fctVlRealizadoAnterior = funRetornaValorCalculado(parDados, "vlRealizadoAnterior", parWhere)

            ' The row is filled straight after Insert. nrLinha is stored as text converted from
            ' the Short, and it is the value that the LocateWhere above matches on later calls.
            parDados.Insert()
            parDados.FieldByName("nrLinha").AsString = CShort(parNrLinha)
            ' The indent is three spaces per level below 1: level 1 gets none, level 2 gets 3 and
            ' level 4 gets 9, so the label shows its depth in the table.
            parDados.FieldByName("dsLinha").AsString = Space((parNivel - 1) * 3) & pardsLinha
            parDados.FieldByName("vlReceitaPrevistaInicial").AsCurrency = fctVlReceitaPrevistaInicial
            parDados.FieldByName("vlReceitaPrevistaAtualizada").AsCurrency = fctVlReceitaPrevistaAtualizada
            parDados.FieldByName("vlReceitaArrecadadaLiquidaTotal").AsCurrency = fctVlReceitaArrecadadaLiquidaTotal
            parDados.FieldByName("vlRealizadoAnterior").AsCurrency = fctVlRealizadoAnterior

        Else

            ' For an existing row only the indented label is rewritten. Its four amounts are left
            ' exactly as they were, whatever the layout's list says.
            parDados.FieldByName("dsLinha").AsString = Space((parNivel - 1) * 3) & pardsLinha

        End If

    End Sub

    ''' <summary>
    ''' Expense counterpart of subInsereReceitas, with the same find-or-add rule and indentation. A
    ''' new line carries eight amounts: the two dotação values plus the Atual and Anterior pairs for
    ''' empenhadas, liquidadas and não processado, each taken through funRetornaValorCalculado with
    ''' parWhere.
    ''' </summary>
    Private Sub subInsereDespesas(ByVal parNrLinha As Short, ByVal parNivel As Short, ByVal pardsLinha As String, ByVal parWhere As String, ByVal parDados As SULibrary.clsContainer)

        Dim fctVlDotacaoInicial As Decimal
        Dim fctVlDotacaoAtualizada As Decimal
        Dim fctVlDespesasEmpenhadasAtual As Decimal
        Dim fctvlDespesasEmpenhadasAnterior As Decimal
        Dim fctVlDespesasLiquidadasAtual As Decimal
        Dim fctvlDespesasLiquidadasAnterior As Decimal
        Dim fctVlNaoProcessadoAtual As Decimal
        Dim fctVlNaoProcessadoAnterior As Decimal

        ' An nrLinha that is already present skips every calculation below, so only missing lines
        ' cost eight lookups.
        If Not parDados.LocateWhere("nrLinha=" & CShort(parNrLinha), True) Then

            ' As with revenues, every amount is computed before Insert, so the new blank row is
            ' not yet in parDados while the values are taken.
            fctVlDotacaoInicial = funRetornaValorCalculado(parDados, "vlDotacaoInicial", parWhere)
            fctVlDotacaoAtualizada = funRetornaValorCalculado(parDados, "vlDotacaoAtualizada", parWhere)
            fctVlDespesasEmpenhadasAtual = funRetornaValorCalculado(parDados, "vlDespesasEmpenhadasAtual", parWhere)
            fctvlDespesasEmpenhadasAnterior = funRetornaValorCalculado(parDados, "vlDespesasEmpenhadasAnterior", parWhere)
            fctVlDespesasLiquidadasAtual = funRetornaValorCalculado(parDados, "vlDespesasLiquidadasAtual", parWhere)
            fctvlDespesasLiquidadasAnterior = funRetornaValorCalculado(parDados, "vlDespesasLiquidadasAnterior", parWhere)
            fctVlNaoProcessadoAtual = funRetornaValorCalculado(parDados, "vlNaoProcessadoAtual", parWhere)
            fctVlNaoProcessadoAnterior = funRetornaValorCalculado(parDados, "vlNaoProcessadoAnterior", parWhere)

            parDados.Insert()
            parDados.FieldByName("nrLinha").AsString = CShort(parNrLinha)
            ' Same indentation rule as revenues: (level - 1) * 3 spaces, so level 3 gets 6 spaces.
            parDados.FieldByName("dsLinha").AsString = Space((parNivel - 1) * 3) & pardsLinha
            parDados.FieldByName("vlDotacaoInicial").AsCurrency = fctVlDotacaoInicial
            parDados.FieldByName("vlDotacaoAtualizada").AsCurrency = fctVlDotacaoAtualizada
            parDados.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency = fctVlDespesasEmpenhadasAtual
            parDados.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency = fctvlDespesasEmpenhadasAnterior
            parDados.FieldByName("vlDespesasLiquidadasAtual").AsCurrency = fctVlDespesasLiquidadasAtual
            parDados.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency = fctvlDespesasLiquidadasAnterior
            parDados.FieldByName("vlNaoProcessadoAtual").AsCurrency = fctVlNaoProcessadoAtual
            parDados.FieldByName("vlNaoProcessadoAnterior").AsCurrency = fctVlNaoProcessadoAnterior

        Else

            ' An existing expense row keeps all eight amounts, and only its label and indent are
            ' refreshed.
            parDados.FieldByName("dsLinha").AsString = Space((parNivel - 1) * 3) & pardsLinha

        End If

    End Sub


    ''' <summary>
    ''' Builds the layout of the first revenue block (rows 21 to 53) in a local container. It holds
    ''' one entry per report line: the number, indent level, label and, for total lines, the rows
    ''' that make it up. The layout is then sorted and fed entry by entry into glfReceitas.
    ''' </summary>
    Private Sub sub2019_Total_ReceitasPP()

        Dim vclReceita As SULibrary.clsContainer

        vclReceita = New SULibrary.clsContainer
        ' The four field names must match the ones read back in the loop below, because the loop
        ' fetches each field by name.
        vclReceita.AddField("nrLinha", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("nrNivel", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("dsLinha", SULibrary.enuContainerDataType.cdtString)
        vclReceita.AddField("dsTotaliza", SULibrary.enuContainerDataType.cdtString)

        ' Row 21 lists only its direct level-2 children 22, 31, 40, 44 and 45. None of the level-3
        ' or level-4 rows appears in its list.
        Call subInsereLinhas(21, 1, "RECEITAS CORRENTES (I)", vclReceita, "22,31,40,44,45")
        Call subInsereLinhas(22, 2, "Receita de Contribuições dos Segurados", vclReceita, "23,27")
        Call subInsereLinhas(23, 3, "Civil", vclReceita, "24,25,26")
        ' Leaf rows such as 24 to 26 pass no list. They sit at level 4, the deepest, so the sorted
        ' loop handles them before any total.
        Call subInsereLinhas(24, 4, "Ativo", vclReceita)
        Call subInsereLinhas(25, 4, "Inativo", vclReceita)
        Call subInsereLinhas(26, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(27, 3, "Militar", vclReceita, "28,29,30")
        Call subInsereLinhas(28, 4, "Ativo", vclReceita)
        Call subInsereLinhas(29, 4, "Inativo", vclReceita)
        Call subInsereLinhas(30, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(31, 2, "Receitas de Contribuições Patronais", vclReceita, "32,36")
        Call subInsereLinhas(32, 3, "Civil", vclReceita, "33,34,35")
        Call subInsereLinhas(33, 4, "Ativo", vclReceita)
        Call subInsereLinhas(34, 4, "Inativo", vclReceita)
        Call subInsereLinhas(35, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(36, 3, "Militar", vclReceita, "37,38,39")
        Call subInsereLinhas(37, 4, "Ativo", vclReceita)
        Call subInsereLinhas(38, 4, "Inativo", vclReceita)
        Call subInsereLinhas(39, 4, "Pensionista", vclReceita)
        ' In this layout Receita Patrimonial is row 40, directly after the Militar contributions;
        ' the 2018 layout shifts it to 41.
        Call subInsereLinhas(40, 2, "Receita Patrimonial", vclReceita, "41,42,43")
        Call subInsereLinhas(41, 3, "Receitas Imobiliárias", vclReceita)
        Call subInsereLinhas(42, 3, "Receitas de Valores Mobiliários", vclReceita)
        Call subInsereLinhas(43, 3, "Outras Receitas Patrimoniais", vclReceita)
        Call subInsereLinhas(44, 2, "Receita de Serviços", vclReceita)
        Call subInsereLinhas(45, 2, "Outras Receitas Correntes", vclReceita, "46,47,48")
        Call subInsereLinhas(46, 3, "Compensação Previdenciária do RGPS para o RPPS", vclReceita)
        ' Row 47 is one of the children listed by row 45, so it is inside 45's list. Its label
        ' marks it as (II), the part the grand total's label subtracts.
        Call subInsereLinhas(47, 3, "Aportes Periódicos para Amortização de Déficit Atuarial do RPPS (II)¹", vclReceita)
        Call subInsereLinhas(48, 3, "Demais Receitas Correntes", vclReceita)
        Call subInsereLinhas(49, 1, "RECEITAS DE CAPITAL (III)", vclReceita, "50,51,52")
        Call subInsereLinhas(50, 2, "Alienação de Bens, Direitos e Ativos", vclReceita)
        Call subInsereLinhas(51, 2, "Amortização de Empréstimos", vclReceita)
        Call subInsereLinhas(52, 2, "Outras Receitas de Capital", vclReceita)
        ' Row 53 does not list 21. It names 22, 31, 40 and 44 from row 21's children, swaps row 45
        ' for its children 46 and 48, leaving out 47, and adds row 49.
        Call subInsereLinhas(53, 1, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IV) = (I + III - II)", vclReceita, "22,31,40,44,46,48,49")

        ' The sort takes the deepest level first, then ascending row number. Level-4 rows 24, 25,
        ' 26 and so on come before the level-3, level-2 and level-1 rows, and among level-1 rows
        ' 21 and 49 precede 53. So every row named in a list has already gone through
        ' subInsereReceitas by the time the row listing it is processed.
        vclReceita.OrderBy("nrNivel DESC, nrLinha")
        vclReceita.MoveFirst()
        While Not vclReceita.EOF

            ' Each layout entry goes to subInsereReceitas with its dsTotaliza as parWhere and
            ' glfReceitas as the target container.
            Call subInsereReceitas(CShort(vclReceita.FieldByName("nrLinha").AsInteger), CShort(vclReceita.FieldByName("nrNivel").AsInteger), vclReceita.FieldByName("dsLinha").AsString, vclReceita.FieldByName("dsTotaliza").AsString, glfReceitas)
            vclReceita.MoveNext()

        End While

    End Sub

    ''' <summary>
    ''' Same revenue block as sub2019_Total_ReceitasPP but with an extra level-3 row 40 under row
    ''' 31. Every later row moves up by one, so the block runs from 21 to 54 and all lists use the
    ''' shifted numbers.
    ''' </summary>
    Private Sub sub2018_Total_ReceitasPP()

        Dim vclReceita As SULibrary.clsContainer

        vclReceita = New SULibrary.clsContainer
        vclReceita.AddField("nrLinha", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("nrNivel", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("dsLinha", SULibrary.enuContainerDataType.cdtString)
        vclReceita.AddField("dsTotaliza", SULibrary.enuContainerDataType.cdtString)

        ' Because of the inserted row 40, row 21's children here are 22, 31, 41, 45 and 46,
        ' against 22, 31, 40, 44 and 45 in the 2019 layout.
        Call subInsereLinhas(21, 1, "RECEITAS CORRENTES (I)", vclReceita, "22,31,41,45,46")
        Call subInsereLinhas(22, 2, "Receita de Contribuições dos Segurados", vclReceita, "23,27")
        Call subInsereLinhas(23, 3, "Civil", vclReceita, "24,25,26")
        Call subInsereLinhas(24, 4, "Ativo", vclReceita)
        Call subInsereLinhas(25, 4, "Inativo", vclReceita)
        Call subInsereLinhas(26, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(27, 3, "Militar", vclReceita, "28,29,30")
        Call subInsereLinhas(28, 4, "Ativo", vclReceita)
        Call subInsereLinhas(29, 4, "Inativo", vclReceita)
        Call subInsereLinhas(30, 4, "Pensionista", vclReceita)
        ' Row 31 has three children in this layout: Civil 32, Militar 36 and the parcelamento row
        ' 40.
        Call subInsereLinhas(31, 2, "Receitas de Contribuições Patronais", vclReceita, "32,36,40")
        Call subInsereLinhas(32, 3, "Civil", vclReceita, "33,34,35")
        Call subInsereLinhas(33, 4, "Ativo", vclReceita)
        Call subInsereLinhas(34, 4, "Inativo", vclReceita)
        Call subInsereLinhas(35, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(36, 3, "Militar", vclReceita, "37,38,39")
        Call subInsereLinhas(37, 4, "Ativo", vclReceita)
        Call subInsereLinhas(38, 4, "Inativo", vclReceita)
        Call subInsereLinhas(39, 4, "Pensionista", vclReceita)
        ' Row 40 is a leaf at level 3 with no breakdown into Ativo, Inativo and Pensionista.
        Call subInsereLinhas(40, 3, "Em Regime de Parcelamento de Débitos", vclReceita)
        Call subInsereLinhas(41, 2, "Receita Patrimonial", vclReceita, "42,43,44")
        Call subInsereLinhas(42, 3, "Receitas Imobiliárias", vclReceita)
        Call subInsereLinhas(43, 3, "Receitas de Valores Mobiliários", vclReceita)
        Call subInsereLinhas(44, 3, "Outras Receitas Patrimoniais", vclReceita)
        Call subInsereLinhas(45, 2, "Receita de Serviços", vclReceita)
        Call subInsereLinhas(46, 2, "Outras Receitas Correntes", vclReceita, "47,48,49")
        Call subInsereLinhas(47, 3, "Compensação Previdenciária do RGPS para o RPPS", vclReceita)
        ' Row 48 is the aportes line here, one above its 2019 number 47, because of the shift.
        Call subInsereLinhas(48, 3, "Aportes Periódicos para Amortização de Déficit Atuarial do RPPS (II)¹", vclReceita)
        Call subInsereLinhas(49, 3, "Demais Receitas Correntes", vclReceita)
        Call subInsereLinhas(50, 1, "RECEITAS DE CAPITAL (III)", vclReceita, "51,52,53")
        Call subInsereLinhas(51, 2, "Alienação de Bens, Direitos e Ativos", vclReceita)
        Call subInsereLinhas(52, 2, "Amortização de Empréstimos", vclReceita)
        Call subInsereLinhas(53, 2, "Outras Receitas de Capital", vclReceita)
        ' The grand total's list depends on the run mode. With glfGeracaoRelatorio or glfGeracaoIA
        ' set, it is 22, 31, 41, 45, 47, 49, 50, naming row 49 and leaving out 48. Otherwise it is
        ' 22, 31, 41, 45, 47, 48, 50, naming row 48 and leaving out 49. Both lists also contain
        ' row 45 together with its child 47.
        If glfGeracaoRelatorio Or glfGeracaoIA Then
            Call subInsereLinhas(54, 1, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IV) = (I + III - II)", vclReceita, "22,31,41,45,47,49,50")
        Else
            Call subInsereLinhas(54, 1, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IV) = (I + III - II)", vclReceita, "22,31,41,45,47,48,50")
        End If
        ' As in the 2019 layout, level-4 rows are handled first. Among level-1 rows, 21 and 50
        ' come before 54, so every row in 54's list has already been placed.
        vclReceita.OrderBy("nrNivel DESC, nrLinha")
        vclReceita.MoveFirst()
        While Not vclReceita.EOF

            ' The 2018 entries also go to glfReceitas, so for a given run only one of the two
            ' layouts' row numbers ends up there through this routine.
            Call subInsereReceitas(CShort(vclReceita.FieldByName("nrLinha").AsInteger), CShort(vclReceita.FieldByName("nrNivel").AsInteger), vclReceita.FieldByName("dsLinha").AsString, vclReceita.FieldByName("dsTotaliza").AsString, glfReceitas)
            vclReceita.MoveNext()

        End While

    End Sub

    ''' <summary>
    ''' Builds the second revenue block (rows 131 to 162) and writes it to glfReceitasPF instead of
    ''' glfReceitas. It has no aportes row, so Outras Receitas Correntes has two children instead of
    ''' three, and its grand total just combines the two level-1 totals.
    ''' </summary>
    Private Sub sub2019_Total_ReceitasPF()

        Dim vclReceita As SULibrary.clsContainer

        vclReceita = New SULibrary.clsContainer
        vclReceita.AddField("nrLinha", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("nrNivel", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("dsLinha", SULibrary.enuContainerDataType.cdtString)
        vclReceita.AddField("dsTotaliza", SULibrary.enuContainerDataType.cdtString)

        ' Row 131 lists its level-2 children 132, 141, 150, 154 and 155, mirroring row 21 of the
        ' first block shifted by 110.
        Call subInsereLinhas(131, 1, "RECEITAS CORRENTES (IX)", vclReceita, "132,141,150,154,155")
        Call subInsereLinhas(132, 2, "Receita de Contribuições dos Segurados", vclReceita, "133,137")
        Call subInsereLinhas(133, 3, "Civil", vclReceita, "134,135,136")
        Call subInsereLinhas(134, 4, "Ativo", vclReceita)
        Call subInsereLinhas(135, 4, "Inativo", vclReceita)
        Call subInsereLinhas(136, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(137, 3, "Militar", vclReceita, "138,139,140")
        Call subInsereLinhas(138, 4, "Ativo", vclReceita)
        Call subInsereLinhas(139, 4, "Inativo", vclReceita)
        Call subInsereLinhas(140, 4, "Pensionista", vclReceita)
        ' Unlike the 2018 layout, row 141 has only Civil and Militar as children; there is no
        ' parcelamento row.
        Call subInsereLinhas(141, 2, "Receitas de Contribuições Patronais", vclReceita, "142,146")
        Call subInsereLinhas(142, 3, "Civil", vclReceita, "143,144,145")
        Call subInsereLinhas(143, 4, "Ativo", vclReceita)
        Call subInsereLinhas(144, 4, "Inativo", vclReceita)
        Call subInsereLinhas(145, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(146, 3, "Militar", vclReceita, "147,148,149")
        Call subInsereLinhas(147, 4, "Ativo", vclReceita)
        Call subInsereLinhas(148, 4, "Inativo", vclReceita)
        Call subInsereLinhas(149, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(150, 2, "Receita Patrimonial", vclReceita, "151,152,153")
        Call subInsereLinhas(151, 3, "Receitas Imobiliárias", vclReceita)
        Call subInsereLinhas(152, 3, "Receitas de Valores Mobiliários", vclReceita)
        Call subInsereLinhas(153, 3, "Outras Receitas Patrimoniais", vclReceita)
        Call subInsereLinhas(154, 2, "Receita de Serviços", vclReceita)
        ' Row 155 lists only 156 and 157, since this block has no periodic aportes line.
        Call subInsereLinhas(155, 2, "Outras Receitas Correntes", vclReceita, "156,157")
        Call subInsereLinhas(156, 3, "Compensação Previdenciária do RGPS para o RPPS", vclReceita)
        Call subInsereLinhas(157, 3, "Demais Receitas Correntes", vclReceita)
        Call subInsereLinhas(158, 1, "RECEITAS DE CAPITAL (X)", vclReceita, "159,160,161")
        Call subInsereLinhas(159, 2, "Alienação de Bens, Direitos e Ativos", vclReceita)
        Call subInsereLinhas(160, 2, "Amortização de Empréstimos", vclReceita)
        Call subInsereLinhas(161, 2, "Outras Receitas de Capital", vclReceita)
        ' Row 162 names just the level-1 totals 131 and 158. The sort places both before it
        ' because they share level 1 and have lower numbers.
        Call subInsereLinhas(162, 1, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (XI) = (IX + X)", vclReceita, "131,158")

        ' Deepest level first, then row number: rows 134 to 136 and the other level-4 leaves come
        ' first, and row 162 comes last.
        vclReceita.OrderBy("nrNivel DESC, nrLinha")
        vclReceita.MoveFirst()
        While Not vclReceita.EOF

            ' Entries of this block go to glfReceitasPF, kept apart from the first block's
            ' glfReceitas.
            Call subInsereReceitas(CShort(vclReceita.FieldByName("nrLinha").AsInteger), CShort(vclReceita.FieldByName("nrNivel").AsInteger), vclReceita.FieldByName("dsLinha").AsString, vclReceita.FieldByName("dsTotaliza").AsString, glfReceitasPF)
            vclReceita.MoveNext()

        End While

    End Sub

    ''' <summary>
    ''' The 2018 version of the second block adds the level-3 parcelamento row 151 under row 142.
    ''' Later rows move up by one, so the block starts at 132 and ends at 164.
    ''' </summary>
    Private Sub sub2018_Total_ReceitasPF()

        Dim vclReceita As SULibrary.clsContainer

        vclReceita = New SULibrary.clsContainer
        vclReceita.AddField("nrLinha", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("nrNivel", SULibrary.enuContainerDataType.cdtInteger)
        vclReceita.AddField("dsLinha", SULibrary.enuContainerDataType.cdtString)
        vclReceita.AddField("dsTotaliza", SULibrary.enuContainerDataType.cdtString)

        ' Row 132's children are 133, 142, 152, 156 and 157, each one higher than the 2019 numbers
        ' from Receita Patrimonial onward because of the extra row.
        Call subInsereLinhas(132, 1, "RECEITAS CORRENTES (IX)", vclReceita, "133,142,152,156,157")
        Call subInsereLinhas(133, 2, "Receita de Contribuições dos Segurados", vclReceita, "134,138")
        Call subInsereLinhas(134, 3, "Civil", vclReceita, "135,136,137")
        Call subInsereLinhas(135, 4, "Ativo", vclReceita)
        Call subInsereLinhas(136, 4, "Inativo", vclReceita)
        Call subInsereLinhas(137, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(138, 3, "Militar", vclReceita, "139,140,141")
        Call subInsereLinhas(139, 4, "Ativo", vclReceita)
        Call subInsereLinhas(140, 4, "Inativo", vclReceita)
        Call subInsereLinhas(141, 4, "Pensionista", vclReceita)
        ' Row 142 has three children here: Civil 143, Militar 147 and the parcelamento row 151.
        Call subInsereLinhas(142, 2, "Receitas de Contribuições Patronais", vclReceita, "143,147,151")
        Call subInsereLinhas(143, 3, "Civil", vclReceita, "144,145,146")
        Call subInsereLinhas(144, 4, "Ativo", vclReceita)
        Call subInsereLinhas(145, 4, "Inativo", vclReceita)
        Call subInsereLinhas(146, 4, "Pensionista", vclReceita)
        Call subInsereLinhas(147, 3, "Militar", vclReceita, "148,149,150")
        Call subInsereLinhas(148, 4, "Ativo", vclReceita)
        Call subInsereLinhas(149, 4, "Inativo", vclReceita)
        Call subInsereLinhas(150, 4, "Pensionista", vclReceita)
        ' Row 151 is a leaf at level 3, handled in the loop after the level-4 rows and with the
        ' other level-3 rows.
        Call subInsereLinhas(151, 3, "Em Regime de Parcelamento de Débitos", vclReceita)
        Call subInsereLinhas(152, 2, "Receita Patrimonial", vclReceita, "153,154,155")
        Call subInsereLinhas(153, 3, "Receitas Imobiliárias", vclReceita)
        Call subInsereLinhas(154, 3, "Receitas de Valores Mobiliários", vclReceita)
        Call subInsereLinhas(155, 3, "Outras Receitas Patrimoniais", vclReceita)
        Call subInsereLinhas(156, 2, "Receita de Serviços", vclReceita)
        ' Outras Receitas Correntes lists 158 and 159, with no aportes line in this block.
        Call subInsereLinhas(157, 2, "Outras Receitas Correntes", vclReceita, "158,159")
        Call subInsereLinhas(158, 3, "Compensação Previdenciária do RGPS para o RPPS", vclReceita)
        Call subInsereLinhas(159, 3, "Demais Receitas Correntes", vclReceita)
        Call subInsereLinhas(160, 1, "RECEITAS DE CAPITAL (X)", vclReceita, "161,162,163")
        Call subInsereLinhas(161, 2, "Alienação de Bens, Direitos e Ativos", vclReceita)
        Call subInsereLinhas(162, 2, "Amortização de Empréstimos", vclReceita)
        Call subInsereLinhas(163, 2, "Outras Receitas de Capital", vclReceita)
        ' The grand total row 164 names only 132 and 160. Both are level 1 with lower numbers, so
        ' the sort processes them before 164.
        Call subInsereLinhas(164, 1, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (XI) = (IX + X)", vclReceita, "132,160")

        ' The same ordering as the other layouts puts every listed row ahead of the row that lists
        ' it.
        vclReceita.OrderBy("nrNivel DESC, nrLinha")
        vclReceita.MoveFirst()
        While Not vclReceita.EOF

            ' As in sub2019_Total_ReceitasPF, the target is glfReceitasPF, so this block never
            ' mixes with the rows of glfReceitas.
            Call subInsereReceitas(CShort(vclReceita.FieldByName("nrLinha").AsInteger), CShort(vclReceita.FieldByName("nrNivel").AsInteger), vclReceita.FieldByName("dsLinha").AsString, vclReceita.FieldByName("dsTotaliza").AsString, glfReceitasPF)
            vclReceita.MoveNext()

        End While

    End Sub


End Class
