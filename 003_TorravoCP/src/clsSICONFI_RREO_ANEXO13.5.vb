Imports SULibrary
Imports VBLibrary
Partial Public Class clsSICONFI_RREO_ANEXO13

#Region "Auxiliares"

    Private Sub ImprimeComentarioFinal()
        Dim lnrNrLinhas As Short
        Dim lnrTamColunaComentario As Short
        Dim lnrTamFonte As Short

        ' Only the exact value "N" suppresses the footer. Any other value, including an empty
        ' string or a lowercase "n", lets it print.
        If Not glfIdImprimeRodape = "N" Then
            ' When all three comments are blank, nothing is written at all, not even the blank
            ' rows before them.
            If Not (Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "") Then
                ' The width is the longest of the three comments after trailing spaces are
                ' removed. Leading spaces still count.
                lnrTamColunaComentario = VB6Methods.Len6(RTrim(glfDsComentario1))
                lnrTamColunaComentario = If(lnrTamColunaComentario > VB6Methods.Len6(RTrim(glfDsComentario2)), lnrTamColunaComentario, VB6Methods.Len6(RTrim(glfDsComentario2)))
                lnrTamColunaComentario = If(lnrTamColunaComentario > VB6Methods.Len6(RTrim(glfDsComentario3)), lnrTamColunaComentario, VB6Methods.Len6(RTrim(glfDsComentario3)))
                ' The font size grows smaller as the longest comment grows longer. For example, 45
                ' characters gives Int(2.25) = 2, so (6 - 2) * 10 + 1 = 41. At 120 to 139
                ' characters the result is 1, and from 140 characters on it is negative.
                lnrTamFonte = (6 - Int(CDbl(lnrTamColunaComentario) / 20)) * 10 + 1
                ' A jump count of zero or less adds no blank rows before the comments.
                For lnrNrLinhas = 1 To glfNrSaltoLinhas
                    subXLSPulaLinha(1, glfLinhaXLS)
                Next lnrNrLinhas
                ' Blank comments are skipped without using a row, so the printed comments stay on
                ' consecutive rows.
                If Trim(glfDsComentario1) <> "" Then
                    ' In container mode, each printed comment becomes its own row holding only
                    ' "chave", because it goes to column 1.
                    subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", 8)
                    ' Each comment is merged across columns 1 to 7. In container mode this call
                    ' does nothing.
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                    subXLSPulaLinha(1, glfLinhaXLS)
                End If
                If Trim(glfDsComentario2) <> "" Then
                    subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                    subXLSPulaLinha(1, glfLinhaXLS)
                End If
                If Trim(glfDsComentario3) <> "" Then
                    subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                    subXLSPulaLinha(1, glfLinhaXLS)
                End If
            End If
        End If
    End Sub

    '@ Nome     : subXLSPulaLinha
    '@ Objetivo : Pula uma ou mais linhas na planilha, dependendo de como esta sendo gerado o relatorio

    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)

        If glfGeracaoRelatorio Then
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            ' In container mode, only the row counter advances, because parLinha is passed by
            ' reference.
            parLinha = parLinha + parIncremento
        End If

    End Sub

    '@ Nome     : subXLSImprimeCelula
    '@ Objetivo : Dependendo do tipo de relatorio gerado, chama a funcao para imprimir o conteudo na
    '@            planilha ou coloca o conteudo do parConteudo  no objeto container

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

        ' In container mode, every formatting argument is dropped and only content, row and column
        ' are kept.
        If glfGeracaoRelatorio Then
            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, _
                                parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, _
                                parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else
            subInsereContainer(parConteudo, parLinha, parColuna)
        End If

    End Sub

    '@ Nome     : subXLSAgrupaCelulas
    '@ Objetivo : Dependendo do tipo de relatorio gerado, chama a funcao para agrupar celulas
    '@            planilha ou retorna na funcao

    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, _
                                    ByVal parColunaInicial As Short, _
                                    ByVal parLinhaFinal As Integer, _
                                    ByVal parColunaFinal As Short, _
                                    Optional ByVal parOrientacao As Short = 0, _
                                    Optional ByVal parAutoAjustarAltura As Boolean = False)

        ' The container has no merged cells, so nothing happens here outside spreadsheet
        ' generation.
        If glfGeracaoRelatorio Then
            supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If

    End Sub

    '@ Nome     : subXLSPoeBordas
    '@ Objetivo : Dependendo do tipo de relatorio gerado, chama a funcao para desenhar bordas na
    '@            planilha ou retorna na funcao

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


        ' Borders only exist in the spreadsheet, so in container mode this does nothing.
        If glfGeracaoRelatorio Then
            supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, _
                            parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, _
                            parCorBorda, parCorBordaInterna)
        End If

    End Sub

    '@ Nome     : subXLSAjustaColuna
    '@ Objetivo : Dependendo do tipo de relatorio gerado, chama a funcao para ajustar a largura
    '@            da planilha ou retorna na funcao
    '@ Retorno  : Nada
    '@ PDLs : ansSiconfi003

    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)

        ' Column widths only exist in the spreadsheet, so in container mode this does nothing.
        If glfGeracaoRelatorio Then
            supXLSAjustaColuna(parColuna, parLargura)
        End If

    End Sub

    '@ Nome     : subXLSAjustaPagina
    '@ Objetivo : Dependendo do tipo de relatorio gerado, chama a funcao para ajustar a pagina
    '@            da planilha ou retorna na funcao
    '@ Retorno  : Nada
    '@ PDLs : ansSiconfi003

    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, _
                                   Optional ByVal parMargemDireita As Double = 0, _
                                   Optional ByVal parMargemSuperior As Double = 0, _
                                   Optional ByVal parMargemInferior As Double = 0, _
                                   Optional ByVal parMargemCabecSuperior As Double = 0, _
                                   Optional ByVal parMargemCabecInferior As Double = 0, _
                                   Optional ByVal parOrientacao As Short = 0, _
                                   Optional ByVal parReduzTamanho As Short = 0)

        ' Page setup only exists in the spreadsheet, so in container mode this does nothing.
        If glfGeracaoRelatorio Then
            supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, _
                                parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If

    End Sub

    '@ Nome     : subXLSFinalizaRelatorio
    '@ Objetivo : Dependendo do tipo de relatorio gerado, chama a funcao para finalizar o relatorio
    '@            da planilha ou retorna na funcao
    '@ Retorno  : Nada
    '@ PDLs : ansConvenios

    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", _
                                        Optional ByVal parTitulo As String = "", _
                                        Optional ByVal parNomeCliente As String = "", _
                                        Optional ByVal parCentralizarPagina As Boolean = False, _
                                        Optional ByVal parImprimirCabecalho As Boolean = True)

        ' Finalizing only applies to the spreadsheet. In container mode the rows already inserted
        ' are left as they are.
        If glfGeracaoRelatorio Then
            supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If

    End Sub

    '@ Nome     : subInsereContainer
    '@ Objetivo : Coloca o conteudo do parConteudo no objeto container
    '@ Retorno  : Nada
    '@ PDLs : ansConvenios

    Private Sub subInsereContainer(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short)

        ' A column of 1 or less starts a new container row and stores the content as "chave".
        ' Higher columns write into the row inserted last, so column 1 must be sent first for
        ' every row.
        If parColuna <= 1 Then
            glfDespesasPPP.Insert()
            glfDespesasPPP.FieldByName("chave").AsString = parConteudo
        Else
            ' Non-numeric content, such as a blank or a label, is stored as zero so that the
            ' currency field always holds a number.
            If Not IsNumeric(parConteudo) Then
                glfDespesasPPP.Field(parColuna).AsCurrency = 0
            Else
                glfDespesasPPP.Field(parColuna).AsCurrency = parConteudo
            End If
        End If

    End Sub

#End Region
End Class
