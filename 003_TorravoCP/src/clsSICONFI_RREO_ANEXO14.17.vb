' Builds the Annex 14 report pieces that come after the main tables: the continued-expense block
' derived from PPP, the closing footer comments, and the recordset of additional-information
' values. Every cell goes through the subXLS wrappers. When glfGeracaoRelatorio is set they format
' the spreadsheet; otherwise only the content, row, column and record id are stored in
' glfConjuntoXLS. All the printing routines share the row cursor locLinXLS, which only
' subXLSPulaLinha moves forward, so rows keep the same numbers in both modes. funMontaContainerIA
' runs this class's GerarRelatorio to fill six datasets, then flattens them by line code into
' clsContainerIA and returns that as an ADODB recordset.
Imports SULibrary.clsCNBD
Imports SULibrary
Imports ADODB
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsSICONFI_RREO_ANEXO14

#Region "Depois"

    ''' <summary>
    ''' Gets the PPP total-expense-to-RCL figure from an Annex 13 report object and prints it in a
    ''' two-row block across columns 1 to 7. The first row holds the merged titles (columns 1–3 and
    ''' 4–7); the second holds the label and the value. It advances locLinXLS by two rows in total.
    ''' </summary>
    Private Function funDespesaPPPContratada() As Short

        Dim obj13 As New clsSICONFI_RREO_ANEXO13
        Dim dbValorConsideradoLimite As Decimal

        dbValorConsideradoLimite = 0

        ' Runs before obj13.GerarRelatorio, which receives clsAnexo13RREO_TotalDespesasPPP as its
        ' last argument; the value is read only after that report run has completed.
        Call subMontaContainer_RREO_Anexo13()
        Call obj13.GerarRelatorio(672, 0, "", False, glfDtMesInicial, glfDtMesFinal, clsAnexo13RREO_TotalDespesasPPP)

        dbValorConsideradoLimite = obj13.ObterValorTotalDespesaPorRCLCorrente

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, 0, 0, 0, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinXLS)
        Call subXLSImprimeCelula("DESPESAS DE CARÁTER CONTINUADO DERIVADAS DE PPP", locLinXLS, 1, "C", glfFonteDiferente, , , , 15)
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
        Call subXLSImprimeCelula("Valor Apurado no Exercício Corrente", locLinXLS, 4, "C", glfFonteDiferente, , , , 15)
        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138, 0, 1, -4138, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinXLS)
        ' From exercise 2022 the label refers to expenses "considered for the limit"; earlier
        ' exercises keep the shorter text. Only the label changes, and the value printed is the
        ' same figure.
        If glbExercicio >= 2022 Then
            Call subXLSImprimeCelula("Total das Despesas Consideradas para o Limite / RCL (%)", locLinXLS, 1, "E", 8, , , , , , , , , , "300")
        Else
            Call subXLSImprimeCelula("Total das Despesas/RCL (%)", locLinXLS, 1, "E", 8, , , , , , , , , , "300")
        End If
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
        ' The value goes in the merged columns 4–7 and is formatted with the shared mask
        ' locMascara, so it matches the numeric format of the rest of the report.
        Call subXLSImprimeCelula(dbValorConsideradoLimite, locLinXLS, 4, "D", 8,,,,,, 99, locMascara)
        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138, 0, 1, -4138, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinXLS)

        Return True

    End Function

    ''' <summary>
    ''' Prints up to three free-text footer lines below the report. It is skipped entirely when
    ''' locidImprimeRodape is "N" or when all three comments are blank after trimming.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locCont As Short

        'Imprime comentarios finais.
        '...........................
        If locidImprimeRodape <> "N" Then

            ' Checks for blanks first, so the spacing below is added only when at least one
            ' comment will actually print; a footer with no text adds no empty rows.
            If Not (Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "") Then

                ' Leaves locnrSaltoLinhas blank rows before the first comment. A value of zero or
                ' less makes the loop run no times, so the comments follow immediately.
                For locCont = 1 To locnrSaltoLinhas
                    Call subXLSPulaLinha(1, locLinXLS)
                Next

                ' Each comment is tested on its own, so a blank comment 1 with a filled comment 2
                ' prints comment 2 directly after the spacing, with no hole. Each printed comment
                ' is merged across columns 1–7 and uses one row.
                If Trim(locdsComentario1) <> "" Then
                    Call subXLSImprimeCelula(locdsComentario1, locLinXLS, 1, "E", 8)
                    Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
                    Call subXLSPulaLinha(1, locLinXLS)
                End If

                If Trim(locdsComentario2) <> "" Then
                    Call subXLSImprimeCelula(locdsComentario2, locLinXLS, 1, "E", 8)
                    Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
                    Call subXLSPulaLinha(1, locLinXLS)
                End If

                If Trim(locdsComentario3) <> "" Then
                    Call subXLSImprimeCelula(locdsComentario3, locLinXLS, 1, "E", 8)
                    Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
                    Call subXLSPulaLinha(1, locLinXLS)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Single entry point for writing a cell. In report mode every formatting argument is passed to
    ''' supXLSImprimeCelula and paridRegistro is dropped. In container mode only content, row,
    ''' column and paridRegistro are kept, and all formatting is ignored.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, _
                                    ByVal parLinha As Integer, _
                                    ByVal parColuna As Short, _
                                    Optional ByVal parAlinhamento As String = "", _
                                    Optional ByVal parTamFonte As Short = Nothing, _
                                    Optional ByVal parEstiloFonte As XL_ESTILO = Nothing, _
                                    Optional ByVal parNomeFonte As String = "", _
                                    Optional ByVal parCorFonte As enuIndiceCores = Nothing, _
                                    Optional ByVal parCorFundo As enuIndiceCores = Nothing, _
                                    Optional ByVal parAlinhaVertical As String = "", _
                                    Optional ByVal parFormato As XL_FORMATO = Nothing, _
                                    Optional ByVal parFormatoPersonalizado As String = "", _
                                    Optional ByVal parRetornoAutomatico As Boolean = False, _
                                    Optional ByVal parRecuo As Short = Nothing, _
                                    Optional ByVal paridRegistro As String = "")

        If glfGeracaoRelatorio Then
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
            ' Container mode records the cell in glfConjuntoXLS keyed by row and column, so the
            ' values can be read back later by position or by record id instead of being drawn.
            Call subInsereContainer(glfConjuntoXLS, parConteudo, parLinha, parColuna, paridRegistro)
        End If

    End Sub

    ''' <summary>
    ''' Merges a cell range only in report mode. In container mode nothing is recorded, because
    ''' merging is layout only and the content was already stored by subXLSImprimeCelula.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, _
                                    ByVal parColunaInicial As Short, _
                                    ByVal parLinhaFinal As Integer, _
                                    ByVal parColunaFinal As Short, _
                                    Optional ByVal parOrientacao As Short = 0, _
                                    Optional ByVal parAutoAjustarAltura As Boolean = False)

        If glfGeracaoRelatorio Then
            Call supXLSAgrupaCelulas(parLinhaInicial, _
                                     parColunaInicial, _
                                     parLinhaFinal, _
                                     parColunaFinal, _
                                     parOrientacao, _
                                     parAutoAjustarAltura)
        End If

    End Sub

    ''' <summary>
    ''' Moves the shared row counter in both modes. In container mode the increment is added
    ''' directly, so later rows get the same numbers they would have in the spreadsheet. Skipping
    ''' this branch would make every cell written afterwards land on the same row.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, _
                                ByRef parLinha As Integer)

        If glfGeracaoRelatorio Then
            Call supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha = parLinha + parIncremento
        End If

    End Sub

    ''' <summary>
    ''' In container mode this does nothing and leaves parLinha unchanged, so page breaks do not
    ''' shift row numbers in the stored data.
    ''' </summary>
    Public Sub subXLSNovaPagina(ByRef parLinha As Integer)

        If glfGeracaoRelatorio Then
            Call supXLSNovaPagina(parLinha)
        End If

    End Sub

    ''' <summary>
    ''' Borders are drawing only, so nothing is stored outside report mode; the arguments are
    ''' forwarded unchanged to supXLSPoeBordas.
    ''' </summary>
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, _
                                ByVal parColunaInicial As Short, _
                                ByVal parLinhaFinal As Integer, _
                                ByVal parColunaFinal As Short, _
                                Optional ByVal parBeirada As XL_BORDAEXTERNA = Nothing, _
                                Optional ByVal parEspessura As Short = Nothing, _
                                Optional ByVal parEstiloBorda As Short = Nothing, _
                                Optional ByVal parInterna As XL_BORDAINTERNA = Nothing, _
                                Optional ByVal parEspessuraInterna As Short = Nothing, _
                                Optional ByVal parEstiloBordaInterna As Short = Nothing, _
                                Optional ByVal parCorBorda As enuIndiceCores = Nothing, _
                                Optional ByVal parCorBordaInterna As enuIndiceCores = Nothing)

        If glfGeracaoRelatorio Then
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

#Region "obter dados Inf.Adicionais"

    '------------------------------------------------------------------------------
    ' Obeter dados Informações Adicionais Acórdão 2453/2014
    '------------------------------------------------------------------------------
    Public Function funMontaContainerIA(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short) As ADODB.Recordset

        ' Monta contiener para obter os dados de informações adicionais
        Dim Covenios As Boolean = False
        ' Holds the RPPS UG list from funRetornaUGsRPPS. When that list is empty it becomes "0",
        ' and the Covenios flag passed to GerarRelatorio stays False.
        Dim strUG As String
        Dim dbTotalMeta01 As Decimal
        ' Starts at 0 and remembers the last non-empty idRegistro read in Quadro 01, so the next
        ' record can be written under a derived line code.
        Dim locRegistroAnterior As Short
        Dim locExercicio As Short
        ' Next line code to use for each projection column in Quadro 05. Each one is reset to a
        ' different starting value before each of the two passes.
        Dim locDecimoExercicio As Short
        Dim locVigesimoExercicio As Short
        Dim locTrigesimoQuintoExercicio As Short

        ' Covenios is set only when at least one UG comes back. The UG string is then passed
        ' unchanged to GerarRelatorio as its filter.
        strUG = funRetornaUGsRPPS()

        If Len(strUG) > 0 Then
            Covenios = True
        Else
            strUG = "0"
        End If

        ' Container para obter valores para gerar os dados Informações Adicionais Acórdão 2453/2014
        clsContainerIA = New clsContainer
        ' Each row is keyed by the text field Linha, which holds a line code. Every other column
        ' is a currency value, and a row usually fills just the one or few columns that belong to
        ' its quadro, leaving the rest empty.
        clsContainerIA.AddField("Linha", enuContainerDataType.CONT_VARCHAR)
        clsContainerIA.AddField("RealizadoAteBimestre", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("ValorApuradoAteBimestre", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("PercentualMinimoAplicaExercicio", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("PercentualAplicadoAteBimestre", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("MetaFixada", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("ResultadoAteBimestre", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("PercentualRelacaoMeta", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("Inscricao", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("CancelamentoAteBimestre", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("PagamentoAteBimestre", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("SaldoAPagar", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("Exercicio", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("DecimoExercicio", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("VigesimoExercicio", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("TrigesimoQuintoExercicio", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("SaldoNaoRealizado", enuContainerDataType.CONT_CURRENCY)
        clsContainerIA.AddField("SaldoRealizar", enuContainerDataType.CONT_CURRENCY)

        ' The six clsAnexo14Conjunto containers must be created by subMontaConjuntoContainers
        ' before GerarRelatorio fills them. Every loop below starts from MoveFirst on data that
        ' this call produced.
        Call subMontaConjuntoContainers()
        Call GerarRelatorio(Val(pardtMesInicial), Val(pardtMesFinal), strUG, False, 587, False, Covenios, _
                             clsAnexo14Conjunto1, clsAnexo14Conjunto2, clsAnexo14Conjunto3, clsAnexo14Conjunto4, clsAnexo14Conjunto5, _
                             clsAnexo14Conjunto6, 0, "", "", "", "", "", True)


        ' Quadro 01
        ' Receita com Alienação de Ativos - Valor Apurado no Exercício Anterior
        '----------------------------------------------------------------------
        ' Deduções de Receita para o Cálculos das Metas Fiscais - ACL
        ' Alíquotas Adicionais do Plano de Amortização - RPP
        ' Complementação da União ou dos Estados para o FUNDEB - conforme a LDO

        dbTotalMeta01 = 0
        ' Walks the Quadro 01 records in order. The order matters because the previous record's id
        ' decides whether the current record also produces an extra derived line.
        clsAnexo14Conjunto1.MoveFirst()

        Do While Not clsAnexo14Conjunto1.EOF

            ' When the previous record was 110 or 170, the current record's value is also stored
            ' under the previous id plus 10, whether or not the current record has an id of its
            ' own. Example: record 110 followed by a record holding 500 gives a row "120" with
            ' 500. locRegistroAnterior is then cleared so the extra row is added only once.
            If locRegistroAnterior = 110 Or locRegistroAnterior = 170 Then

                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = locRegistroAnterior + 10
                clsContainerIA.FieldByName("RealizadoAteBimestre").AsCurrency = clsAnexo14Conjunto1.FieldByName("VlValor").AsCurrency
                locRegistroAnterior = 0

            End If

            ' Records with a blank idRegistro are not written under their own code; they can still
            ' appear through the derived-line rule above.
            If clsAnexo14Conjunto1.FieldByName("idRegistro").AsString <> "" Then

                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsAnexo14Conjunto1.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("RealizadoAteBimestre").AsCurrency = clsAnexo14Conjunto1.FieldByName("VlValor").AsCurrency

                If clsAnexo14Conjunto1.FieldByName("idRegistro").AsString <> "" Then
                    ' CShort needs idRegistro to be numeric text, and a non-numeric id raises a
                    ' conversion error here. The saved id is what the derived-line test on the
                    ' next iteration compares against.
                    locRegistroAnterior = CShort(clsAnexo14Conjunto1.FieldByName("idRegistro").AsString)
                End If

            End If

            'total para as ultimas execoes
            '------------------------------
            If glbExercicio <= 2017 Then
                If clsAnexo14Conjunto1.FieldByName("idRegistro").AsString = "260" Then
                    dbTotalMeta01 = dbTotalMeta01 + clsAnexo14Conjunto1.FieldByName("VlValor").AsCurrency
                ElseIf clsAnexo14Conjunto1.FieldByName("idRegistro").AsString = "270" Then
                    dbTotalMeta01 = dbTotalMeta01 - clsAnexo14Conjunto1.FieldByName("VlValor").AsCurrency
                    clsContainerIA.Insert()
                    clsContainerIA.FieldByName("Linha").AsString = "280"
                    clsContainerIA.FieldByName("RealizadoAteBimestre").AsCurrency = dbTotalMeta01
                End If
            End If

            clsAnexo14Conjunto1.MoveNext()
        Loop

        ' Quadro 02
        ' Entradas compensatórias Receita com Alienação de Ativos - Aplicadas até o Bimestre do Exercício

        clsAnexo14Conjunto2.MoveFirst()
        Do While Not clsAnexo14Conjunto2.EOF
            If clsAnexo14Conjunto2.FieldByName("idRegistro").AsString <> "" Then

                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsAnexo14Conjunto2.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("ValorApuradoAteBimestre").AsCurrency = clsAnexo14Conjunto2.FieldByName("vlAteBimestre").AsCurrency

                If clsAnexo14Conjunto2.FieldByName("idRegistro").AsString = "410" Or clsAnexo14Conjunto2.FieldByName("idRegistro").AsString = "420" Then

                    clsContainerIA.FieldByName("PercentualMinimoAplicaExercicio").AsCurrency = 25

                ElseIf clsAnexo14Conjunto2.FieldByName("idRegistro").AsString = "450" Or clsAnexo14Conjunto2.FieldByName("idRegistro").AsString = "460" Then

                    clsContainerIA.FieldByName("PercentualMinimoAplicaExercicio").AsCurrency = 60

                Else

                    clsContainerIA.FieldByName("PercentualMinimoAplicaExercicio").AsCurrency = clsAnexo14Conjunto2.FieldByName("MinAplicarNoExercicio").AsCurrency

                End If

                clsContainerIA.FieldByName("PercentualAplicadoAteBimestre").AsCurrency = clsAnexo14Conjunto2.FieldByName("AplicadoAteBimestre").AsCurrency

            End If

            clsAnexo14Conjunto2.MoveNext()
        Loop

        ' Quadro 03
        ' Metas e Resultados Fiscais

        clsAnexo14Conjunto3.MoveFirst()
        ' Quadro 03 is a direct copy: fixed goal, result to date and percentage of the goal under
        ' each record's own line code.
        Do While Not clsAnexo14Conjunto3.EOF
            If clsAnexo14Conjunto3.FieldByName("idRegistro").AsString <> "" Then

                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsAnexo14Conjunto3.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("MetaFixada").AsCurrency = clsAnexo14Conjunto3.FieldByName("MetaLDO").AsCurrency
                clsContainerIA.FieldByName("ResultadoAteBimestre").AsCurrency = clsAnexo14Conjunto3.FieldByName("ResultadoAteBimestre").AsCurrency
                clsContainerIA.FieldByName("PercentualRelacaoMeta").AsCurrency = clsAnexo14Conjunto3.FieldByName("PercMeta").AsCurrency

            End If
            clsAnexo14Conjunto3.MoveNext()
        Loop

        ' Quadro 04
        ' Restos a Pagar Não Processados

        Dim vlExtratoCobertura(4) As Decimal
        Dim vlExtratoAjustado(4) As Decimal

        clsAnexo14Conjunto4.MoveFirst()
        Do While Not clsAnexo14Conjunto4.EOF

            If clsAnexo14Conjunto4.FieldByName("idRegistro").AsString <> "" Then

                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsAnexo14Conjunto4.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("Inscricao").AsCurrency = clsAnexo14Conjunto4.FieldByName("Inscricao").AsCurrency
                clsContainerIA.FieldByName("CancelamentoAteBimestre").AsCurrency = clsAnexo14Conjunto4.FieldByName("CanceladoAteBimestre").AsCurrency
                clsContainerIA.FieldByName("PagamentoAteBimestre").AsCurrency = clsAnexo14Conjunto4.FieldByName("PagamentoAteBimestre").AsCurrency
                clsContainerIA.FieldByName("SaldoAPagar").AsCurrency = clsAnexo14Conjunto4.FieldByName("SaldoPagar").AsCurrency

                ' Records matched by InInt against the list "550,560" add to the cobertura totals,
                ' and all others add to the ajustado totals. Each record is also written under its
                ' own line code before being added to one of the two groups.
                If InInt(CShort(clsAnexo14Conjunto4.FieldByName("idRegistro").AsInteger), "550,560") Then
                    vlExtratoCobertura(1) = vlExtratoCobertura(1) + clsAnexo14Conjunto4.FieldByName("Inscricao").AsCurrency
                    vlExtratoCobertura(2) = vlExtratoCobertura(2) + clsAnexo14Conjunto4.FieldByName("CanceladoAteBimestre").AsCurrency
                    vlExtratoCobertura(3) = vlExtratoCobertura(3) + clsAnexo14Conjunto4.FieldByName("PagamentoAteBimestre").AsCurrency
                    vlExtratoCobertura(4) = vlExtratoCobertura(4) + clsAnexo14Conjunto4.FieldByName("SaldoPagar").AsCurrency
                Else
                    vlExtratoAjustado(1) = vlExtratoAjustado(1) + clsAnexo14Conjunto4.FieldByName("Inscricao").AsCurrency
                    vlExtratoAjustado(2) = vlExtratoAjustado(2) + clsAnexo14Conjunto4.FieldByName("CanceladoAteBimestre").AsCurrency
                    vlExtratoAjustado(3) = vlExtratoAjustado(3) + clsAnexo14Conjunto4.FieldByName("PagamentoAteBimestre").AsCurrency
                    vlExtratoAjustado(4) = vlExtratoAjustado(4) + clsAnexo14Conjunto4.FieldByName("SaldoPagar").AsCurrency
                End If
            End If

            clsAnexo14Conjunto4.MoveNext()
        Loop

        ' Summary rows are added after the loop: 545 holds the cobertura group, 565 the ajustado
        ' group, and 585 their sum. Example: inscriptions of 200 in the first group and 300 in the
        ' second give 545 = 200, 565 = 300 and 585 = 500.
        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "545"
        clsContainerIA.FieldByName("Inscricao").AsCurrency = vlExtratoCobertura(1)
        clsContainerIA.FieldByName("CancelamentoAteBimestre").AsCurrency = vlExtratoCobertura(2)
        clsContainerIA.FieldByName("PagamentoAteBimestre").AsCurrency = vlExtratoCobertura(3)
        clsContainerIA.FieldByName("SaldoAPagar").AsCurrency = vlExtratoCobertura(4)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "565"
        clsContainerIA.FieldByName("Inscricao").AsCurrency = vlExtratoAjustado(1)
        clsContainerIA.FieldByName("CancelamentoAteBimestre").AsCurrency = vlExtratoAjustado(2)
        clsContainerIA.FieldByName("PagamentoAteBimestre").AsCurrency = vlExtratoAjustado(3)
        clsContainerIA.FieldByName("SaldoAPagar").AsCurrency = vlExtratoAjustado(4)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "585"
        clsContainerIA.FieldByName("Inscricao").AsCurrency = vlExtratoCobertura(1) + vlExtratoAjustado(1)
        clsContainerIA.FieldByName("CancelamentoAteBimestre").AsCurrency = vlExtratoCobertura(2) + vlExtratoAjustado(2)
        clsContainerIA.FieldByName("PagamentoAteBimestre").AsCurrency = vlExtratoCobertura(3) + vlExtratoAjustado(3)
        clsContainerIA.FieldByName("SaldoAPagar").AsCurrency = vlExtratoCobertura(4) + vlExtratoAjustado(4)

        ' Quadro 05
        ' Projeção Atuarial

        locExercicio = 603
        ' The first pass numbers each column series from its own base: Exercicio 603, tenth 609,
        ' twentieth 615, thirty-fifth 621. The second pass starts three higher (606, 612, 618,
        ' 624), so each pass has room for three records per series before it reaches the next
        ' series' starting line.
        locDecimoExercicio = 609
        locVigesimoExercicio = 615
        locTrigesimoQuintoExercicio = 621
        clsAnexo14Conjunto5.MoveFirst()
        Do While Not clsAnexo14Conjunto5.EOF

            ' Records with ids 600–620 inclusive are handled here. Each matching record adds four
            ' separate rows, one per projection column, and each row fills only the field named
            ' for it.
            If clsAnexo14Conjunto5.FieldByName("idRegistro").AsInteger >= 600 And clsAnexo14Conjunto5.FieldByName("idRegistro").AsInteger <= 620 Then
                Call subInsereValorContainerIA(clsContainerIA, "Exercicio", locExercicio, clsAnexo14Conjunto5.FieldByName("Exercicio").AsCurrency)
                locExercicio = locExercicio + 1
                Call subInsereValorContainerIA(clsContainerIA, "DecimoExercicio", locDecimoExercicio, clsAnexo14Conjunto5.FieldByName("10Exercicio").AsCurrency)
                locDecimoExercicio = locDecimoExercicio + 1
                Call subInsereValorContainerIA(clsContainerIA, "VigesimoExercicio", locVigesimoExercicio, clsAnexo14Conjunto5.FieldByName("20Exercicio").AsCurrency)
                locVigesimoExercicio = locVigesimoExercicio + 1
                Call subInsereValorContainerIA(clsContainerIA, "TrigesimoQuintoExercicio", locTrigesimoQuintoExercicio, clsAnexo14Conjunto5.FieldByName("35Exercicio").AsCurrency)
                locTrigesimoQuintoExercicio = locTrigesimoQuintoExercicio + 1
            End If

            clsAnexo14Conjunto5.MoveNext()
        Loop

        locExercicio = 606
        locDecimoExercicio = 612
        locVigesimoExercicio = 618
        locTrigesimoQuintoExercicio = 624
        clsAnexo14Conjunto5.MoveFirst()
        Do While Not clsAnexo14Conjunto5.EOF

            ' The second pass uses ids 630–650 and goes on numbering each series where the first
            ' pass's three slots end. Example: the first matching record writes Exercicio at 606
            ' and the thirty-fifth-year value at 624.
            If clsAnexo14Conjunto5.FieldByName("idRegistro").AsInteger >= 630 And clsAnexo14Conjunto5.FieldByName("idRegistro").AsInteger <= 650 Then
                Call subInsereValorContainerIA(clsContainerIA, "Exercicio", locExercicio, clsAnexo14Conjunto5.FieldByName("Exercicio").AsCurrency)
                locExercicio = locExercicio + 1
                Call subInsereValorContainerIA(clsContainerIA, "DecimoExercicio", locDecimoExercicio, clsAnexo14Conjunto5.FieldByName("10Exercicio").AsCurrency)
                locDecimoExercicio = locDecimoExercicio + 1
                Call subInsereValorContainerIA(clsContainerIA, "VigesimoExercicio", locVigesimoExercicio, clsAnexo14Conjunto5.FieldByName("20Exercicio").AsCurrency)
                locVigesimoExercicio = locVigesimoExercicio + 1
                Call subInsereValorContainerIA(clsContainerIA, "TrigesimoQuintoExercicio", locTrigesimoQuintoExercicio, clsAnexo14Conjunto5.FieldByName("35Exercicio").AsCurrency)
                locTrigesimoQuintoExercicio = locTrigesimoQuintoExercicio + 1
            End If

            clsAnexo14Conjunto5.MoveNext()
        Loop


        ' Quadro 06
        ' Passivos Contingentes

        clsAnexo14Conjunto6.MoveFirst()
        ' Quadro 06 copies each record's year-to-date value and unrealized balance under its own
        ' line code.
        Do While Not clsAnexo14Conjunto6.EOF
            If clsAnexo14Conjunto6.FieldByName("idRegistro").AsString <> "" Then

                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsAnexo14Conjunto6.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("ValorApuradoAteBimestre").AsCurrency = clsAnexo14Conjunto6.FieldByName("AteBimestre").AsCurrency
                clsContainerIA.FieldByName("SaldoNaoRealizado").AsCurrency = clsAnexo14Conjunto6.FieldByName("SaldoNaoRealizado").AsCurrency
                clsContainerIA.FieldByName("SaldoRealizar").AsCurrency = clsAnexo14Conjunto6.FieldByName("SaldoNaoRealizado").AsCurrency

            End If
            clsAnexo14Conjunto6.MoveNext()
        Loop

        ' Converts the completed container into an ADODB recordset, with one row for each Insert
        ' made above, in insertion order.
        Return New clsContainerToADORecordSet().Convert(clsContainerIA, False)

    End Function
    ''' <summary>
    ''' Adds one row with parLinha as its line code and sets only the field named by parCampo. It
    ''' writes to clsContainerIA.
    ''' </summary>
    Private Sub subInsereValorContainerIA(ByVal parContainer As clsContainer, ByVal parCampo As String, ByVal parLinha As Integer, ByVal parValor As Decimal)
        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = parLinha
        clsContainerIA.FieldByName(parCampo).AsCurrency = parValor
    End Sub
#End Region

    ''' <summary>
    ''' Defines two containers with identical layouts for Annex 3 revenues and deductions. Each has
    ''' a key, a line number, the monthly columns MR11 down to MR01 and MR, a 12-month total and the
    ''' updated forecast for the current year. Both containers must already exist, because this
    ''' routine only adds fields.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo03()

        clsRREOAnexo03_Receitas.AddField("chave", enuContainerDataType.CONT_VARCHAR)
        clsRREOAnexo03_Receitas.AddField("nrLinha", enuContainerDataType.CONT_INTEGER)
        clsRREOAnexo03_Receitas.AddField("MR11", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR11", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR10", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR09", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR08", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR07", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR06", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR05", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR04", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR03", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR02", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR01", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("MR", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("TotalUltimos12Meses", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Receitas.AddField("PrevisaoAtualizadaAnoCorrente", enuContainerDataType.CONT_CURRENCY)

        clsRREOAnexo03_Deducoes.AddField("chave", enuContainerDataType.CONT_VARCHAR)
        clsRREOAnexo03_Deducoes.AddField("nrLinha", enuContainerDataType.CONT_INTEGER)
        clsRREOAnexo03_Deducoes.AddField("MR11", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR11", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR10", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR09", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR08", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR07", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR06", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR05", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR04", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR03", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR02", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR01", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("MR", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("TotalUltimos12Meses", enuContainerDataType.CONT_CURRENCY)
        clsRREOAnexo03_Deducoes.AddField("PrevisaoAtualizadaAnoCorrente", enuContainerDataType.CONT_CURRENCY)

    End Sub

#End Region

End Class
