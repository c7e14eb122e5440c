Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports VBLibrary.modFuncoes
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSUERRO
Imports SULibrary.modSU
Imports SULibrary.SUMensagem
Imports Torravo.GP.modFOLHA

Imports Torravo.GP.modComum
Imports VBLibrary

Partial Public Class clrEmissaoRescisao
	Inherits SULibrary.SUControlador
	
    ''' <summary>
    ''' Lists earnings ('P'), deductions ('D') and benefits ('V') of the termination calculation,
    ''' two entries per printed line, then the totals line, then blank lines down to
    ''' locDimenssionamento. If any of the three queries fails, the method exits and the totals and
    ''' padding are never printed.
    ''' </summary>
    Private Sub ImpressaoNormalVerbas302()

        ' *********************************************************************************
        ' * VERBAS -->  Parte 3 do cursor de exibição
        ' *********************************************************************************


        ' BUSCA OS PROVENTOS DO FUNCIONÁRIO PARA MONTAR A TABELA
        glbSQL = "SELECT * from FichaFinanceira "
        glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
        ' The competence date is sent month first between # delimiters.
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and tpCategoria = 'P'"
        ' Only rows with sqHabilitacao above zero are listed. Ordering by cdVerba decides which
        ' entries share a line.
        glbSQL = glbSQL & " and sqHabilitacao > 0"
        glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Static, glbPlataforma, snpVerba) Then Exit Sub

        ' ESSE bloco While é para escrever na página os proventos do funcionário
        locQtVerba = 0

        ' OBTEM VALORES PARA TOTALIZADOR  NO INÍCIO DO CABEÇALHO
        LocBruto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "155", "V"), " ")
        ' These four totals are read once here and printed only at the end. They are not summed
        ' from the rows listed below.
        locDesconto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "156", "V"), " ")
        LocLiquido = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "13", "V"), " ")
        locVantagem = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "157", "V"), " ")

        ' An empty locLinha means no left-column entry is waiting for its right-hand partner.
        locLinha = ""

        ' ESSE LOOP BLOCO MONTA AS VERBAS EXISTENTES DO FUNCIONÁRIO CASO EXISTA
        Do While Not snpVerba.EOF

            ' ***********************************************************************
            ' * FURO DE CONTROLE DE LINHAS
            ' * VERIFICA SE A QUANTIDADE DE LINHAS ESTA MAIOR QUE A PERMITIVA
            ' ***********************************************************************
            If locQtLinhas > locDimenssionamento Then

                ' Page-break order is continuation, footer, then header. A left entry already held
                ' in locLinha is printed on the new page with its partner.
                ImpressaoNormalContinua302()

                ImpressaoNormalRodape302()

                ImpressaoNormalCabecalho302()

            End If

            locComplemento.Value = snpVerba("vlComplemento").Value
            ' A "B" flag prints as a blank, so the column keeps its width.
            LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)

            ' COLUNA DOS PROVENTOS, ALINHA VALOR A DIREITA
            locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)

            If locLinha = "" Then

                ' Left column: description cut or padded to 26 chars, complement, flag, then the
                ' value truncated (not rounded) to 2 decimals and right-aligned in 13 chars. For
                ' example, 1234.567 becomes "1,234.56" with 5 leading spaces.
                locLinha = Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value

            Else

                ' 30 spaces separate the two columns. The line is printed and counted only once
                ' both halves exist.
                locLinha = locLinha & VB6Methods.String6(30, " ") & Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                Call supImprimeLinha(locLinha, "")

                locQtLinhas = locQtLinhas + 1

                locLinha = ""

            End If

            snpVerba.MoveNext()

        Loop

        ' With an odd number of entries, the last one prints alone in the left column.
        If locLinha <> "" Then

            Call supImprimeLinha(locLinha, "")

            locQtLinhas = locQtLinhas + 1

        End If

        ' GERA O CABEÇALHO DE VALORES DO FUNCIONÁRIO JÁ ALINHANDO COM AS COLUNAS DA VERBA
        locCabecalho.Value = "DESCRIÇÃO" & VB6Methods.String6(26, " ") & "R         VALOR" & VB6Methods.String6(9, " ") & "DESCONTOS" & VB6Methods.String6(13, " ") & "DESCRIÇÃO" & VB6Methods.String6(26, " ") & "R         VALOR"

        ' Verifica se a quantidade de linhas esta maior que a permitida
        If locQtLinhas > locDimenssionamento Then

            ' When the page breaks here, the deductions header is not printed; the deductions
            ' continue directly under the page header.
            ImpressaoNormalContinua302()

            ImpressaoNormalRodape302()


            ImpressaoNormalCabecalho302()


            'Imprime Cabeçalho
        Else

            ' Imprime Uma linha em branco devido a estética.
            Call supImprimeLinha("", "")
            Call supImprimeLinha(locCabecalho.Value, "")
            ' The blank line and the header count as two lines.
            locQtLinhas = locQtLinhas + 2

        End If

        ' ########## BUSCA OS DESCONTOS DO FUNCIONÁRIO PARA MONTAR A TABELA
        glbSQL = "SELECT * from FichaFinanceira "
        ' Same query as the earnings one except for tpCategoria.
        glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and tpCategoria = 'D'"
        glbSQL = glbSQL & " and sqHabilitacao > 0"
        glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Static, glbPlataforma, snpVerba) Then Exit Sub

        ' ESSE LOOP ESCREVE OS DESCONTOS
        locLinha = ""

        Do While Not snpVerba.EOF

            ' Verifica se a quantidade de linhas esta maior que a permitida
            If locQtLinhas > locDimenssionamento Then

                ImpressaoNormalContinua302()

                ImpressaoNormalRodape302()

                ImpressaoNormalCabecalho302()

            End If

            locComplemento.Value = snpVerba("vlComplemento").Value
            LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)

            ' COLUNA DOS PROVENTOS, ALINHA VALOR A DIREITA
            locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)

            If locLinha = "" Then

                locLinha = Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value

            Else

                locLinha = locLinha & VB6Methods.String6(30, " ") & Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                Call supImprimeLinha(locLinha, "")
                locQtLinhas = locQtLinhas + 1
                locLinha = ""

            End If

            snpVerba.MoveNext()

        Loop

        ' FIM DO LOOP QUE ESCREVE OS DESCONTOS SE EXISTIR.
        ' SE NÃO ESCREVER NENHUMA LINHA, DEIXA PRONTA PARA A PRÓXIMA COLUNA
        If locLinha <> "" Then

            Call supImprimeLinha(locLinha, "")

            ' locLinha must be empty before the benefits, or a leftover deduction would be paired
            ' with a benefit.
            locLinha = ""

            locQtLinhas = locQtLinhas + 1

        End If

        ' Verifica se a quantidade de linhas esta maior que a permitida
        If locQtLinhas > locDimenssionamento Then

            ImpressaoNormalContinua302()

            ImpressaoNormalRodape302()

            ImpressaoNormalCabecalho302()

        End If

        ' Flag para imprimir o cabeçalho
        locImprimeCabec = -1

        ' ########## BUSCA AS VANTAGENS DO FUNCIONÁRIO PARA MONTAR A TABELA
        glbSQL = "SELECT * from FichaFinanceira "
        glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and tpCategoria = 'V'"
        glbSQL = glbSQL & " and sqHabilitacao > 0"
        glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Static, glbPlataforma, snpVerba) Then Exit Sub

        ' ESSE LOOP ESCREVE AS VANTAGENS
        locLinha = ""

        Do While Not snpVerba.EOF

            ' The benefits header is printed once, and only if at least one benefit row exists.
            If locImprimeCabec = -1 Then

                ' The benefits header uses different spacing from the deductions header and has no
                ' "R" column.
                locCabecalho.Value = "DESCRIÇÃO" & VB6Methods.String6(36, " ") & "VALOR" & VB6Methods.String6(9, " ") & "VANTAGENS" & VB6Methods.String6(13, " ") & "DESCRIÇÃO" & VB6Methods.String6(36, " ") & "VALOR"

                locImprimeCabec = 0

                If locQtLinhas > locDimenssionamento Then

                    ImpressaoNormalContinua302()

                    ImpressaoNormalRodape302()

                    ImpressaoNormalCabecalho302()

                Else

                    ' Imprime Uma linha em branco devido a estética.
                    Call supImprimeLinha("", "")
                    Call supImprimeLinha(locCabecalho.Value, "")
                    locQtLinhas = locQtLinhas + 2

                End If

            End If

            ' Verifica se a quantidade de linhas esta maior que a permitida
            If locQtLinhas > locDimenssionamento Then

                ImpressaoNormalContinua302()

                ImpressaoNormalRodape302()

                ImpressaoNormalCabecalho302()

            End If

            locComplemento.Value = snpVerba("vlComplemento").Value
            LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)

            ' COLUNA DOS PROVENTOS, ALINHA VALOR A DIREITA
            locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)

            If locLinha = "" Then

                locLinha = Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value

            Else

                locLinha = locLinha & VB6Methods.String6(30, " ") & Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                Call supImprimeLinha(locLinha, "")
                locQtLinhas = locQtLinhas + 1
                locLinha = ""

            End If

            snpVerba.MoveNext()

        Loop

        ' FIM DO LOOP QUE ESCREVE OS DESCONTOS SE EXISTIR.
        ' SE NÃO ESCREVER NENHUMA LINHA, DEIXA PRONTA PARA A PRÓXIMA COLUNA
        If locLinha <> "" Then

            Call supImprimeLinha(locLinha, "")

            locLinha = ""

            locQtLinhas = locQtLinhas + 1

        End If

        ' ************************************************************************************************************
        ' * FURO DE CONTROLE DE LINHAS
        ' * Verifica de estrapolou a margem máxima, caso a impressão ultrapasse a margem 2 linhas  locDimenssionamento + tres linhas
        ' *  de margem para impressão.
        ' ************************************************************************************************************
        If locQtLinhas > locDimenssionamento Then

            'Preenche Resto e página
            ImpressaoNormalContinua302()
            ImpressaoNormalRodape302()

            ImpressaoNormalCabecalho302()

            'imprimir totalizador
            For locQtLinhas = locQtLinhas To locDimenssionamento - 2
                ' The For loop reuses locQtLinhas, so it ends at locDimenssionamento - 1. If it
                ' already starts past that, no blank lines are printed. The blank printed after
                ' the loop is not counted.
                Call supImprimeLinha(" ", "")
            Next

            Call supImprimeLinha(" ", "")

            Call supImprimeLinha("TOTAL PROVENTOS........: " & VB6Methods.Format6(VB6Methods.Format6(LocBruto, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL VANTAGENS: " & VB6Methods.Format6(VB6Methods.Format6(locVantagem, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL DESCONTOS: " & VB6Methods.Format6(VB6Methods.Format6(locDesconto, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & " LÍQUIDO: " & VB6Methods.Format6(VB6Methods.Format6(LocLiquido, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
            locQtLinhas = locQtLinhas + 1

            'Verifica se ainda resta mais uma linha
        ElseIf locQtLinhas > locDimenssionamento - 1 Then
            ' Reached only when locQtLinhas equals locDimenssionamento exactly. The totals print
            ' at once, with no padding or blank line before them.
            Call supImprimeLinha("TOTAL PROVENTOS........: " & VB6Methods.Format6(VB6Methods.Format6(LocBruto, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL VANTAGENS: " & VB6Methods.Format6(VB6Methods.Format6(locVantagem, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL DESCONTOS: " & VB6Methods.Format6(VB6Methods.Format6(locDesconto, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & " LÍQUIDO: " & VB6Methods.Format6(VB6Methods.Format6(LocLiquido, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
            locQtLinhas = locQtLinhas + 1

        Else
            'imprime uma linha vazia para ficar estético.
            For locQtLinhas = locQtLinhas To locDimenssionamento - 2
                ' Pushes the totals to the bottom. For example, with a limit of 50 and 30 lines
                ' used, this prints 19 blanks and leaves the counter at 49. The blank and the
                ' totals below then bring it to 51.
                Call supImprimeLinha(" ", "")
            Next
            Call supImprimeLinha("", "")
            Call supImprimeLinha("TOTAL PROVENTOS........: " & VB6Methods.Format6(VB6Methods.Format6(LocBruto, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL VANTAGENS: " & VB6Methods.Format6(VB6Methods.Format6(locVantagem, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL DESCONTOS: " & VB6Methods.Format6(VB6Methods.Format6(locDesconto, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & " LÍQUIDO: " & VB6Methods.Format6(VB6Methods.Format6(LocLiquido, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
            locQtLinhas = locQtLinhas + 2
        End If

        ' PREENCHE O RESTO DA PÁGINA
        For locQtLinhas = locQtLinhas To locDimenssionamento
            ' Fills through locDimenssionamento inclusive. If the count is already past the limit,
            ' nothing is printed.
            Call supImprimeLinha(" ", "")
        Next


    End Sub
End Class
