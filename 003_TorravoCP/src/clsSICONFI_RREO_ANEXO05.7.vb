' Builds parts of an annex report either as a formatted spreadsheet or as in-memory datasets,
' chosen by glfGeracaoRelatorio. The printing routines (the footer comments and the pension block
' header) call only the local subXLS wrappers. In spreadsheet mode these pass everything to the
' matching supXLS routines. Otherwise cells go through subInsereContainer into the dataset
' selected by glfQuadroXLS, and layout-only calls do nothing. The row counter glfLinhaXLS is
' shared by every step, so the same printing sequence places values on matching rows in either
' mode.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Torravo.DB
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.cpDominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO05

#Region "Definição de Variáveis"

    'Parâmetros da geração

#End Region

    ''' <summary>
    ''' Identifies each line of the report by a fixed integer from 1 to 12; the comment on each
    ''' member names its caption and the numbered items it gathers.
    ''' </summary>
    Friend Enum enumLinhasRelatorio

        'DÍVIDA FISCAL LÍQUIDA - Leves 32 a 37 + Eventuais 42
        LINHA_DIVIDA_CONSOLIDADA = 1

        'DEDUÇÕES (LEM 58)
        LINHA_DEDUCOES = 2

        'DISPONIBILIDADE CAIXA BRUTA - Leves 6 a 8  +  RPPS 9  +  Retos 13,16
        LINHA_DISPONIBILIDADE_CAIXA = 3

        'DISPONIBILIDADE CAIXA BRUTA - Leves 6 a 8  +  RPPS 9  +  Retos 13,16
        LINHA_DISPONIBILIDADE_CAIXA_BRUTA = 4

        'RESTOS A PAGAR POSTERIOR (INCLUÍDO DA FONTE DIVERSAS NAS DESPESAS) 17
        LINHA_RESTOS_A_PAGAR = 5

        'DEMAIS HAVERES FINANCEIROS 11
        LINHA_DEMAIS_HAVERES = 6

        'DÍVIDA CONSOLIDADA LÍQUIDA
        LINHA_DIVIDA_CONSOLIDADA_LIQUIDA = 7

        'RECEITAS DE PRIVATIZAÇÕES 39
        LINHA_RECEITA_PRIVATIZACOES = 8

        'PASSIVOS RECONHECIDOS
        LINHA_PASSIVOS_RECONHECIDOS = 9

        'DÍVIDA CONSOLIDADA LÍQUIDA
        LINHA_DIVIDA_FISCAL_LIQUIDA = 10

        'VALOR
        LINHA_RESULTADO_NOMINAL = 11

        'META FIXADA 
        LINHA_META_RESULTADO_NOMINAL = 12

    End Enum


    ''' <summary>
    ''' Prints up to three footer comment lines unless the footer flag is "N"; when all three
    ''' comments are blank, nothing is printed and no blank rows are skipped.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        If glfIdImprimeRodape <> "N" Then

            If Trim(glfDsComentario1) <> "" Or Trim(glfDsComentario2) <> "" Or Trim(glfDsComentario3) <> "" Then

                ' glfNrSaltoLinhas blank rows separate the comments from the body above; with zero
                ' or less the loop does not run.
                For i As Short = 1 To glfNrSaltoLinhas

                    subXLSPulaLinha(1, glfLinhaXLS)

                Next i

                ' Each nonblank comment takes its own row, merged across columns 1 to 7 so long
                ' text spans the table width. A blank comment leaves no empty row, e.g. with only
                ' comments 1 and 3 set they land on consecutive rows.
                If Trim(glfDsComentario1) <> "" Then

                    subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", glfFonteXLS)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                    subXLSPulaLinha(1, glfLinhaXLS)

                End If

                If Trim(glfDsComentario2) <> "" Then

                    subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", glfFonteXLS)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                    subXLSPulaLinha(1, glfLinhaXLS)

                End If

                If Trim(glfDsComentario3) <> "" Then

                    subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", glfFonteXLS)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                    subXLSPulaLinha(1, glfLinhaXLS)

                End If

            End If

        End If

        Exit Sub

    End Sub


    ''' <summary>
    ''' Takes a day/month label from a string of twelve six-character entries starting at 1 +
    ''' (n-1)*6, e.g. n = 4 starts at 19 and gives "30/Abr". February is stored as 28, so callers
    ''' handle leap years themselves. n must be 1 to 12, since 0 or less gives a start below 1,
    ''' which Mid rejects.
    ''' </summary>
    Private Function funRetornaDiaMes(ByVal parDiaMes) As String

        funRetornaDiaMes = Mid("31/Jan28/Fev31/Mar30/Abr31/Mai30/Jun31/Jul31/Ago30/Set31/Out30/Nov31/Dez", 1 + ((parDiaMes - 1) * 6), 6)

    End Function

    ''' <summary>
    ''' Draws the three-row column header for the pension block: the block title, the "SALDO"
    ''' caption over columns 5 to 7, and one balance date per column. It runs only in spreadsheet
    ''' mode, so in dataset mode this header adds neither records nor rows.
    ''' </summary>
    Private Sub ImprimeCabecalhoPrevidencia()

        Dim lngMesBimestre As Short

        If glfGeracaoRelatorio Then

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("REGIME PREVIDENCIÁRIO", glfLinhaXLS, 2, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 7)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, CType(12, XL_BORDAEXTERNA), -4138)

            subXLSImprimeCelula("DÍVIDA FISCAL LÍQUIDA PREVIDENCIÁRIA", glfLinhaXLS, 2, "C", glfFonteXLS, , , , CType(15, enuIndiceCores), "C")
            ' The caption is merged down three rows (this row, the date row and the blank row
            ' below) across columns 2 to 4.
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS + 2, 4)

            subXLSImprimeCelula("SALDO", glfLinhaXLS, 5, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7)

            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 7, CType(8, XL_BORDAEXTERNA), -4138)

            subXLSPulaLinha(1, glfLinhaXLS)

            ' Column 5 always shows the close of the previous year.
            subXLSImprimeCelula("Em 31/Dez/" & (Year(VariaveisGlobais.glbDtMovimento) - 1), glfLinhaXLS, 5, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))

            ' Column 6 shows the end of the month before the start month; when the period starts
            ' in January, that is again the previous year's close.
            If glfDtMesInicial = 1 Then

                subXLSImprimeCelula("Em 31/Dez/" & (Year(VariaveisGlobais.glbDtMovimento) - 1), glfLinhaXLS, 6, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))

            Else

                ' CShort rounds year/4, so year minus four times it is zero only when the year is
                ' divisible by 4. For example, 2024 gives 506 and a remainder of 0, while 2026
                ' gives 506.5, which rounds to 506, and a remainder of 2. With a start month of 3
                ' in such a year, this prints 29/Fev.
                lngMesBimestre = CShort(Year(VariaveisGlobais.glbDtMovimento) / 4)

                If Year(VariaveisGlobais.glbDtMovimento) - (lngMesBimestre * 4) = 0 And ((Val(glfDtMesInicial) - 1) = 2) Then

                    subXLSImprimeCelula("Em 29/Fev/" & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 6, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))

                Else

                    ' Otherwise the month table is used, e.g. start month 5 gives
                    ' funRetornaDiaMes(4) = "30/Abr" and the cell reads "Em 30/Abr/" plus the
                    ' movement year.
                    subXLSImprimeCelula("Em " & funRetornaDiaMes(Val(glfDtMesInicial) - 1) & "/" & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 6, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))

                End If

            End If

            'VERIFICA DO MĖS FINAL

            If glfDtMesFinal > 1 Then

                ' Column 7 shows the end of the final month, with the same divisible-by-4 test for
                ' February; when the final month is 1, nothing is written in column 7.
                lngMesBimestre = CShort(Year(VariaveisGlobais.glbDtMovimento) / 4)

                If Year(VariaveisGlobais.glbDtMovimento) - (lngMesBimestre * 4) = 0 And glfDtMesFinal = 2 Then

                    subXLSImprimeCelula("Em 29/Fev/" & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 7, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))

                Else

                    subXLSImprimeCelula("Em " & funRetornaDiaMes(glfDtMesFinal) & "/" & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 7, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))

                End If

            End If

            subXLSPulaLinha(1, glfLinhaXLS)

            ' Blank shaded cells fill the third header row so the outer and inner borders drawn
            ' next cover the whole three-row block starting at glfLinhaXLS - 2.
            subXLSImprimeCelula("", glfLinhaXLS, 5, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSImprimeCelula("", glfLinhaXLS, 6, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSImprimeCelula("", glfLinhaXLS, 7, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSPoeBordas(glfLinhaXLS - 2, 2, glfLinhaXLS, 7, CType(12, XL_BORDAEXTERNA), -4138, , CType(1, XL_BORDAINTERNA), -4138)

            subXLSPulaLinha(1, glfLinhaXLS)

        End If

    End Sub

    ''' <summary>
    ''' Advances the shared row counter. In spreadsheet mode supXLSPulaLinha receives it by
    ''' reference; otherwise it is simply incremented, so row numbers stay aligned with those the
    ''' print code passes on.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)

        If glfGeracaoRelatorio Then
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha = parLinha + parIncremento
        End If

    End Sub

    ''' <summary>
    ''' Writes one cell. In spreadsheet mode all formatting arguments go to supXLSImprimeCelula;
    ''' otherwise they are dropped and only the content, row and column reach subInsereContainer.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", Optional ByVal parTamFonte As Short = 0, Optional ByVal parEstiloFonte As XL_ESTILO = 0, _
                    Optional ByVal parNomeFonte As String = "", Optional ByVal parCorFonte As enuIndiceCores = 0, Optional ByVal parCorFundo As enuIndiceCores = 0, _
                    Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As XL_FORMATO = 0, Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = False, _
                    Optional ByVal parRecuo As Short = 0)

        If glfGeracaoRelatorio Then
            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else
            subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna)
        End If

    End Sub

    ''' <summary>
    ''' This and the following layout wrappers act only in spreadsheet mode; the datasets hold no
    ''' merging, borders, widths or page setup, so the calls are no-ops there.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parOrientacao As Short = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)

        If glfGeracaoRelatorio Then
            supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If

    End Sub

    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parBeirada As XL_BORDAEXTERNA = 0, Optional ByVal parEspessura As Short = 0, _
                    Optional ByVal parEstiloBorda As Short = 0, Optional ByVal parInterna As XL_BORDAINTERNA = 0, Optional ByVal parEspessuraInterna As Short = 0, Optional ByVal parEstiloBordaInterna As Short = 0, _
                    Optional ByVal parCorBorda As enuIndiceCores = 0, Optional ByVal parCorBordaInterna As enuIndiceCores = 0)

        If glfGeracaoRelatorio Then
            supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If

    End Sub

    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)

        If glfGeracaoRelatorio Then
            supXLSAjustaColuna(parColuna, parLargura)
        End If

    End Sub

    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0, Optional ByVal parMargemSuperior As Double = 0, Optional ByVal parMargemInferior As Double = 0, Optional ByVal parMargemCabecSuperior As Double = 0, Optional ByVal parMargemCabecInferior As Double = 0, _
                    Optional ByVal parOrientacao As Short = 0, Optional ByVal parReduzTamanho As Short = 0)

        If glfGeracaoRelatorio Then
            supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If

    End Sub

    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = False, _
                     Optional ByVal parImprimirCabecalho As Boolean = True)

        ' Page breaks, titles and final output exist only in spreadsheet mode.
        If glfGeracaoRelatorio Then
            supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If

    End Sub


    ''' <summary>
    ''' Turns printed cells into dataset records for the block selected by glfQuadroXLS. A cell in a
    ''' label column inserts a new record and stores the text in its "chave" field. A later cell in
    ''' a value column writes a currency field on that current record, so labels must be printed
    ''' before the values of their row. Block numbers other than 1 to 4 are ignored.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short, ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short)

        ' The block is read from glfQuadroXLS, the same global that subXLSImprimeCelula passes as
        ' the first argument.
        Select Case glfQuadroXLS

            Case 1

                If parColuna <= 3 Then

                    With glfDividaFiscalLiquida

                        .Insert()

                        .FieldByName("chave").AsString = parConteudo

                    End With

                Else

                    ' Non-numeric content, including empty strings, is stored as 0; in block 1 the
                    ' field index is the column minus 2, e.g. column 5 writes Field(3).
                    If Not VB6Methods.IsNumeric6(parConteudo) Then

                        glfDividaFiscalLiquida.Field(parColuna - 2).AsCurrency = 0

                    Else

                        glfDividaFiscalLiquida.Field(parColuna - 2).AsCurrency = CDec(parConteudo)

                    End If

                End If

            Case 2

                ' Block 2 has two label columns and writes values at the column number itself,
                ' e.g. column 3 writes Field(3).
                If parColuna <= 2 Then

                    With glfResultadoNominal

                        .Insert()

                        .FieldByName("chave").AsString = parConteudo

                    End With

                Else

                    If Not VB6Methods.IsNumeric6(parConteudo) Then

                        glfResultadoNominal.Field(parColuna).AsCurrency = 0

                    Else

                        glfResultadoNominal.Field(parColuna).AsCurrency = CDec(parConteudo)

                    End If

                End If

            Case 3


                ' Block 3 also has two label columns but shifts values by 4, e.g. column 6 writes
                ' Field(2).
                If parColuna <= 2 Then

                    With glfDiscriminacaoMetaFiscal

                        .Insert()

                        .FieldByName("chave").AsString = parConteudo

                    End With

                Else

                    If Not VB6Methods.IsNumeric6(parConteudo) Then

                        glfDiscriminacaoMetaFiscal.Field(parColuna - 4).AsCurrency = 0

                    Else

                        glfDiscriminacaoMetaFiscal.Field(parColuna - 4).AsCurrency = CDec(parConteudo)

                    End If

                End If

            Case 4

                ' Block 4 follows block 1: three label columns, with values at the column minus 2.
                If parColuna <= 3 Then

                    With glfDividaFiscalLiquidaPrevidenciaria

                        .Insert()

                        .FieldByName("chave").AsString = parConteudo

                    End With

                Else

                    If Not VB6Methods.IsNumeric6(parConteudo) Then

                        glfDividaFiscalLiquidaPrevidenciaria.Field(parColuna - 2).AsCurrency = 0

                    Else

                        glfDividaFiscalLiquidaPrevidenciaria.Field(parColuna - 2).AsCurrency = CDec(parConteudo)

                    End If

                End If

        End Select

    End Sub

End Class
