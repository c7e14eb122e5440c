' Builds the rows of an annex either as a formatted spreadsheet or as in-memory records, and
' computes the RCL figures that the annex compares against. The sub* wrappers check the shared
' flag glfGeracaoRelatorio. When it is set, they pass through to the sup* spreadsheet routines.
' Otherwise cell contents go through subInsereContainer into glfGarantiasConcedidas or
' glfContraGarantiasConcedidas, and only the caller's row counter advances.
' CalculaReceitaCorrenteLiquida picks a calculation by exercise year, and
' funObterValoresContainerRCL reads cumulative period columns back from glfValoresRCLPeriodo.
Option Explicit On

Imports VBLibrary.clsFuncoesGlobais
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary.modSUEXCEL
Imports SULibrary.clsDataAcesso
Imports SULibrary.clsContainer
Imports CP.Geral.clsSICONFI
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modFuncoesDatas
Imports GARMETIX.Financeira.Utils
Imports VBLibrary.clsFuncoesString


Partial Public Class clsSICONFI_RGF_ANEXO03

    ''' <summary>
    ''' Single entry point for writing a cell. In report mode the formatting arguments go to
    ''' supXLSImprimeCelula and paridRegistro is dropped. Otherwise all formatting is ignored, and
    ''' only content, position and paridRegistro reach subInsereContainer for the quadro selected by
    ''' glfQuadroXLS.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object,
                                  ByVal parLinha As Int32,
                                  ByVal parColuna As Short,
                                  Optional ByVal parAlinhamento As String = "",
                                  Optional ByVal parTamFonte As Short = Nothing,
                                  Optional ByVal parEstiloFonte As XL_ESTILO = XL_ESTILO.XL_FONTENORMAL,
                                  Optional ByVal parNomeFonte As String = "",
                                  Optional ByVal parCorFonte As enuIndiceCores = Nothing,
                                  Optional ByVal parCorFundo As enuIndiceCores = Nothing,
                                  Optional ByVal parAlinhaVertical As String = "",
                                  Optional ByVal parFormato As XL_FORMATO = XL_FORMATO.XL_INVALIDO,
                                  Optional ByVal parFormatoPersonalizado As String = "",
                                  Optional ByVal parRetornoAutomatico As Boolean = 0,
                                  Optional ByVal parRecuo As Short = Nothing,
                                  Optional ByVal paridRegistro As String = "")
        If glfGeracaoRelatorio Then

            Call supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte,
                                     parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical,
                                     parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else

            Call subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna, paridRegistro)


        End If
    End Sub

    ''' <summary>
    ''' Merging has no meaning for the record containers, so outside report mode this does nothing.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Int32,
                                  ByVal parColunaInicial As Short,
                                  ByVal parLinhaFinal As Int32,
                                  ByVal parColunaFinal As Short,
                                  Optional ByVal parOrientacao As Short = Nothing,
                                  Optional ByVal parAutoAjustarAltura As Boolean = 0)
        If glfGeracaoRelatorio Then
            Call supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal,
                                     parOrientacao, parAutoAjustarAltura)
        End If

    End Sub

    ''' <summary>
    ''' parLinha is ByRef, so the caller's row counter moves in both modes. Outside report mode it
    ''' is advanced here by parIncremento, so later calls see the same advancing row number without
    ''' touching any sheet.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Int32)

        If glfGeracaoRelatorio Then
            Call supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha += parIncremento
        End If
    End Sub

    Sub subXLSNovaPagina(ByVal parLinha As Int32)

        If glfGeracaoRelatorio Then
            Call subXLSNovaPagina(parLinha)
        End If
    End Sub

    ''' <summary>
    ''' Borders, like merges, are applied only when a spreadsheet is being produced.
    ''' </summary>
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Int32,
                              ByVal parColunaInicial As Short,
                              ByVal parLinhaFinal As Int32,
                              ByVal parColunaFinal As Short,
                              Optional ByVal parBeirada As XL_BORDAEXTERNA = Nothing,
                              Optional ByVal parEspessura As Short = Nothing,
                              Optional ByVal parEstiloBorda As Short = Nothing,
                              Optional ByVal parInterna As XL_BORDAINTERNA = Nothing,
                              Optional ByVal parEspessuraInterna As Short = Nothing,
                              Optional ByVal parEstiloBordaInterna As Short = Nothing,
                              Optional ByVal parCorBorda As enuIndiceCores = Nothing,
                              Optional ByVal parCorBordaInterna As enuIndiceCores = Nothing)

        If glfGeracaoRelatorio Then
            Call supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura,
                                 parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)

        End If
    End Sub

    ''' <summary>
    ''' Writes up to three free-text footer comments starting at the shared row locLinhaXLS. It
    ''' calls the sup* routines directly rather than the sub* wrappers, so it writes to the sheet
    ''' without checking glfGeracaoRelatorio.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim locxContador As Short


        ' Nothing is printed when the footer selection equals the signature-sheet index, or when
        ' all three comments are blank after trimming.
        If glfIdImprimeRodape <> clsSICONFI.gINDICEFOLHAASSINATURA And Not ((Trim(glfDsComentario1) = "") And (Trim(glfDsComentario2) = "") And (Trim(glfDsComentario3) = "")) Then

            ' Leaves glfNrSaltoLinhas empty rows first; with 0 the loop body does not run.
            For locxContador = 1 To glfNrSaltoLinhas
                Call supXLSPulaLinha(1, locLinhaXLS)
            Next

            'Imprimir texto
            If Trim(glfDsComentario1) <> "" Then
                ' Each non-blank comment gets its own row at font size 8, merged across columns 1
                ' to 5 when semestral and 1 to 6 otherwise, and then the row advances. A blank
                ' comment leaves no empty row between the others.
                Call supXLSImprimeCelula(glfDsComentario1, locLinhaXLS, 1,
                                         parTamFonte:=8)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6))
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If
            If Trim(glfDsComentario2) <> "" Then
                Call supXLSImprimeCelula(glfDsComentario2, locLinhaXLS, 1,
                                         parTamFonte:=8)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6))
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If
            If Trim(glfDsComentario3) <> "" Then
                Call supXLSImprimeCelula(glfDsComentario3, locLinhaXLS, 1,
                                         parTamFonte:=8)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6))
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns a cell write into container data for quadro 1 (glfGarantiasConcedidas) or quadro 2
    ''' (glfContraGarantiasConcedidas). Any other quadro number is ignored apart from the counter
    ''' update. Columns 1 and 2 start records, and higher columns fill the field whose index equals
    ''' the column number.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short,
                                   ByVal parConteudo As Object,
                                   ByVal parLinha As Int32,
                                   ByVal parColuna As Short,
                                   ByVal paridRegistro As String)

        ' glfContadorLinha counts rows by their first-column write, so it advances even for
        ' quadros not handled below.
        If parColuna = 1 Then
            glfContadorLinha += 1
        End If


        Select Case parQuadroXML
            Case 1
                If parColuna <= 2 Then

                    With glfGarantiasConcedidas
                        ' Every write to column 1 or 2 inserts a new record. Later numeric columns
                        ' are stored in the record inserted most recently.
                        .Insert()

                        .FieldByName("dsLinha").AsString = CStr(parConteudo)
                        ' Only a first-column write sets the sequence number in field 2 and the
                        ' registry id. The id goes to field 6 in the semestral layout and to field
                        ' 7 otherwise.
                        If parColuna = 1 Then
                            .Field(2).AsInteger = glfContadorLinha
                        End If
                        If parColuna = 1 Then
                            If glfImprimeSemestral Then
                                .Field(6).AsString = paridRegistro
                            Else
                                .Field(7).AsString = paridRegistro
                            End If
                        End If
                    End With
                Else
                    ' Non-numeric content is stored as 0. For example, writing 150.5 in column 3
                    ' stores 150.5 in field 3, while writing "" stores 0.
                    If IsNumeric(parConteudo) = False Then
                        glfGarantiasConcedidas.Field(parColuna).AsCurrency = 0.0
                    Else
                        glfGarantiasConcedidas.Field(parColuna).AsCurrency = CDec(parConteudo)
                    End If

                End If

            ' Same handling as quadro 1, applied to glfContraGarantiasConcedidas.
            Case 2
                If parColuna <= 2 Then

                    With glfContraGarantiasConcedidas
                        .Insert()

                        .FieldByName("dsLinha").AsString = CStr(parConteudo)
                        If parColuna = 1 Then
                            .Field(2).AsInteger = glfContadorLinha
                        End If
                        If parColuna = 1 Then
                            If glfImprimeSemestral Then
                                .Field(6).AsString = paridRegistro
                            Else
                                .Field(7).AsString = paridRegistro
                            End If
                        End If
                    End With
                Else
                    If IsNumeric(parConteudo) = False Then
                        glfContraGarantiasConcedidas.Field(parColuna).AsCurrency = 0.0
                    Else
                        glfContraGarantiasConcedidas.Field(parColuna).AsCurrency = CDec(parConteudo)
                    End If

                End If

        End Select
    End Sub

    ''' <summary>
    ''' RCL calculation for exercises from 2020 on. It returns the previous-year total in
    ''' locSaldoAnterior and cumulative values for each period reached so far in locValor1 to
    ''' locValor3. It also fills the matching glfvlTransfObrigEmendasIndividuais totals and always
    ''' returns True.
    ''' </summary>
    Private Function funCalculaRCLAPartir2020(ByRef locSaldoAnterior As Decimal, ByRef locValor1 As Decimal, ByRef locValor2 As Decimal, ByRef locValor3 As Decimal) As Boolean


        Dim locGerar As New clsSICONFI_RREO_ANEXO03

        ' CalcularReceitaCorrenteLiquidaPeriodo adds into these globals and into the ByRef outputs
        ' with +=. They must therefore be zeroed (Nothing is 0 for Decimal) before the period
        ' calls, or totals from an earlier run would be added again.
        glfvlTransfObrigEmendasIndividuais1 = Nothing
        glfvlTransfObrigEmendasIndividuais2 = Nothing
        glfvlTransfObrigEmendasIndividuais3 = Nothing

        locValor1 = Nothing
        locValor2 = Nothing
        locValor3 = Nothing

        '******************************************************************************************
        ' Calcula RCL Exercício Anterior dos 4 quadrimestres/semestres
        '******************************************************************************************
        Call CalcularReceitaCorrenteLiquidaExercicioAnterior(locSaldoAnterior)

        ' One period call is made per period up to glfDtMesFinal, with the last period cut at the
        ' final month. For example, semestral with final month 9 calls (1,6) then (7,9), and
        ' quadrimestral with final month 7 calls (1,4) then (5,7).
        If glfImprimeSemestral Then
            If glfDtMesFinal <= 6 Then
                Call CalcularReceitaCorrenteLiquidaPeriodo(1, glfDtMesFinal, locValor1, locValor2, locValor3)
            Else
                Call CalcularReceitaCorrenteLiquidaPeriodo(1, 6, locValor1, locValor2, locValor3)
                Call CalcularReceitaCorrenteLiquidaPeriodo(7, glfDtMesFinal, locValor1, locValor2, locValor3)
            End If
        Else
            Select Case glfDtMesFinal
                Case 1 To 4
                    Call CalcularReceitaCorrenteLiquidaPeriodo(1, glfDtMesFinal, locValor1, locValor2, locValor3)

                Case 5 To 8
                    Call CalcularReceitaCorrenteLiquidaPeriodo(1, 4, locValor1, locValor2, locValor3)
                    Call CalcularReceitaCorrenteLiquidaPeriodo(5, glfDtMesFinal, locValor1, locValor2, locValor3)

                ' Final months 9 to 12, and any value outside 1 to 8, make three calls, the last
                ' one starting at month 9.
                Case Else
                    Call CalcularReceitaCorrenteLiquidaPeriodo(1, 4, locValor1, locValor2, locValor3)
                    Call CalcularReceitaCorrenteLiquidaPeriodo(5, 8, locValor1, locValor2, locValor3)
                    Call CalcularReceitaCorrenteLiquidaPeriodo(9, glfDtMesFinal, locValor1, locValor2, locValor3)

            End Select
        End If

        Return True

    End Function

    ''' <summary>
    ''' Runs the RREO annex generation up to parMesFinal and adds the RCL row and the
    ''' individual-amendment transfer row into the bucket that parMesInicial falls in. parMesInicial
    ''' only picks the bucket; the generator receives just the final month.
    ''' </summary>
    Private Sub CalcularReceitaCorrenteLiquidaPeriodo(ByVal parMesInicial As Integer, ByVal parMesFinal As Integer,
                                                      ByRef parValor1 As Decimal, ByRef parValor2 As Decimal, ByRef parValor3 As Decimal)

        Dim locGerar As New clsSICONFI_RREO_ANEXO03

        Call locGerar.GerarRelatorio_2018(539, 9999, "CONSOLIDADO", CShort(parMesFinal), 0, "", glfUGRPPS, "", 0, glfGeracaoRelatorio,
                                          clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, glfDivergenciasRCL)
        Dim locRCLPeriodo As SULibrary.clsContainer
        locRCLPeriodo = locGerar.ObterRCLPeriodo
        ' When a key is not found, the corresponding values are left as they were.
        If locRCLPeriodo.Locate(v_key:=ChaveLinhaAnexo03_RREO.RCL, v_fieldName:="Chave") Then
            If glfImprimeSemestral Then
                ' Later buckets take cumulative sums from the same generation. For quadrimestral
                ' with final month 10, the call (9,10) adds Valor1Quadrimestre +
                ' Valor2Quadrimestre + Valor3Quadrimestre into parValor3, while the call (1,4)
                ' added only Valor1Quadrimestre into parValor1.
                If parMesInicial <= 6 Then
                    parValor1 += locRCLPeriodo.FieldByName("Valor1Semestre").Value
                Else
                    parValor2 += locRCLPeriodo.FieldByName("Valor1Semestre").Value + locRCLPeriodo.FieldByName("Valor2Semestre").Value
                End If
                ' The semestral layout has no third period, so parValor3 is set to 0 on every
                ' semestral call.
                parValor3 = Nothing
            Else
                If parMesInicial <= 4 Then
                    parValor1 += locRCLPeriodo.FieldByName("Valor1Quadrimestre").Value
                ElseIf parMesInicial <= 8 Then
                    parValor2 += locRCLPeriodo.FieldByName("Valor1Quadrimestre").Value + locRCLPeriodo.FieldByName("Valor2Quadrimestre").Value
                Else
                    parValor3 += locRCLPeriodo.FieldByName("Valor1Quadrimestre").Value + locRCLPeriodo.FieldByName("Valor2Quadrimestre").Value + locRCLPeriodo.FieldByName("Valor3Quadrimestre").Value
                End If
            End If
        End If

        ' Same bucket rules as the RCL row, but the amounts accumulate into the shared
        ' glfvlTransfObrigEmendasIndividuais1 to 3 fields instead of the ByRef outputs.
        If locRCLPeriodo.Locate(v_key:=ChaveLinhaAnexo03_RREO.TRANSFERENCIAS_OBRIGATORIAS_DA_UNIAO_RELATIVAS_AS_EMENDAS_INDIVIDUAIS_APRESENTADAS_EM_DSK2015_DEMAIS_ENTES, v_fieldName:="Chave") Then
            If glfImprimeSemestral Then
                If parMesInicial <= 6 Then
                    glfvlTransfObrigEmendasIndividuais1 += locRCLPeriodo.FieldByName("Valor1Semestre").Value
                Else
                    glfvlTransfObrigEmendasIndividuais2 += locRCLPeriodo.FieldByName("Valor1Semestre").Value + locRCLPeriodo.FieldByName("Valor2Semestre").Value
                End If
                parValor3 = Nothing
            Else
                If parMesInicial <= 4 Then
                    glfvlTransfObrigEmendasIndividuais1 += locRCLPeriodo.FieldByName("Valor1Quadrimestre").Value
                ElseIf parMesInicial <= 8 Then
                    glfvlTransfObrigEmendasIndividuais2 += locRCLPeriodo.FieldByName("Valor1Quadrimestre").Value + locRCLPeriodo.FieldByName("Valor2Quadrimestre").Value
                Else
                    glfvlTransfObrigEmendasIndividuais3 += locRCLPeriodo.FieldByName("Valor1Quadrimestre").Value + locRCLPeriodo.FieldByName("Valor2Quadrimestre").Value + locRCLPeriodo.FieldByName("Valor3Quadrimestre").Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same generator with 0 in the month argument that the period calls fill with the
    ''' final month. It takes the resulting receipt total and individual-amendment total as the
    ''' previous-year figures. Both are plain assignments, so neither accumulates across calls.
    ''' </summary>
    Private Sub CalcularReceitaCorrenteLiquidaExercicioAnterior(ByRef locSaldoAnterior As Decimal)

        Dim locGerar As New clsSICONFI_RREO_ANEXO03

        '***************** Registra valores TRANSFERÊNCIAS OBRIGATÓRIAS DA UNIÃO RELATIVAS ÀS EMENDAS INDIVIDUAIS APRESENTADAS EM DSK2015 - DEMAIS ENTES
        '******** Calcula RCL Exercício Anterior
        Call locGerar.GerarRelatorio_2018(539, 9999, "CONSOLIDADO", 0, 0, "", glfUGRPPS, "", 0, glfGeracaoRelatorio,
                                          clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, glfDivergenciasRCL)
        locSaldoAnterior = locGerar.ObterValorReceitaAteBimestre
        glfvlTransfObrigEmendasIndividuaisExercicioAnterior = locGerar.ObterTotalEmendasIndividual
        Return
    End Sub

    ''' <summary>
    ''' RCL calculation before 2020, with the result left in the shared array locvlRCL (indices 1 to
    ''' 4). Outside report mode it computes twice and records each result as a glfDivergenciasRCL
    ''' row, tagged "RF" and then "SICONFI", so the two can be compared. In report mode only the
    ''' second computation runs and nothing is recorded; the function always returns True.
    ''' </summary>
    Private Function funCalculaRCL() As Boolean

        If Not glfGeracaoRelatorio Then

            '******** Calcula RCL Só para Quadrimestre ou Semestre
            Call modAnexo03_RREO.subCalculaRCL_RGFAnexo03(9999, glfUGRPPS, glfDtMesInicial, glfDtMesFinal,
                                                  glfImprimeSemestral, locvlRCL)

            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "RF"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF03"
            ' Semestral rows store Valor1 and Valor2, plus Valor3 only when glfQuadrimestre is 2.
            ' Quadrimestral rows store all four values.
            If glfImprimeSemestral Then
                glfDivergenciasRCL.FieldByName("Valor1").Value = locvlRCL(1)
                glfDivergenciasRCL.FieldByName("Valor2").Value = locvlRCL(2)
                If glfQuadrimestre = 2 Then
                    glfDivergenciasRCL.FieldByName("Valor3").Value = locvlRCL(3)
                End If
            Else
                glfDivergenciasRCL.FieldByName("Valor1").Value = locvlRCL(1)
                glfDivergenciasRCL.FieldByName("Valor2").Value = locvlRCL(2)
                glfDivergenciasRCL.FieldByName("Valor3").Value = locvlRCL(3)
                glfDivergenciasRCL.FieldByName("Valor4").Value = locvlRCL(4)
            End If

            ' When glfValoresRCLPadrao is set, the "RF" figures stay in locvlRCL and no "SICONFI"
            ' row is written.
            If glfValoresRCLPadrao Then Return True
        End If

        '******** Calcula RCL Só para Quadrimestre ou Semestre
        Call modAnexo03_RREO.subCalculaRCL_RGFAnexo03(9999, glfUGRPPS, glfDtMesInicial, glfDtMesFinal,
                                                glfImprimeSemestral, locvlRCL, glfGeracaoRelatorio)

        ' The second computation received glfGeracaoRelatorio, and its result is logged only
        ' outside report mode.
        If Not glfGeracaoRelatorio Then

            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF03"
            If glfImprimeSemestral Then
                glfDivergenciasRCL.FieldByName("Valor1").Value = locvlRCL(1)
                glfDivergenciasRCL.FieldByName("Valor2").Value = locvlRCL(2)
                If glfQuadrimestre = 2 Then
                    glfDivergenciasRCL.FieldByName("Valor3").Value = locvlRCL(3)
                End If
            Else
                glfDivergenciasRCL.FieldByName("Valor1").Value = locvlRCL(1)
                glfDivergenciasRCL.FieldByName("Valor2").Value = locvlRCL(2)
                glfDivergenciasRCL.FieldByName("Valor3").Value = locvlRCL(3)
                glfDivergenciasRCL.FieldByName("Valor4").Value = locvlRCL(4)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Chooses the calculation by glbExercicio. Only the path for 2020 onward fills the ByRef
    ''' arguments; the older path leaves them untouched and works through locvlRCL. The Boolean
    ''' result is converted to Short, so True arrives as -1.
    ''' </summary>
    Private Function CalculaReceitaCorrenteLiquida(ByRef locSaldoAnterior As Decimal, ByRef locValor1 As Decimal, ByRef locValor2 As Decimal, ByRef locValor3 As Decimal) As Short
        If glbExercicio >= 2020 Then
            Return funCalculaRCLAPartir2020(locSaldoAnterior, locValor1, locValor2, locValor3)
        Else
            Return funCalculaRCL()
        End If
    End Function

    ''' <summary>
    ''' Reads one column of the glfValoresRCLPeriodo row keyed by parChave and returns cumulative
    ''' amounts. Column 1 is TotalUltimos12Meses, column 2 the first period, column 3 the first two
    ''' periods, and column 4 the first three quadrimestres (0 when semestral). Returns 0 when the
    ''' key is missing.
    ''' </summary>
    Private Function funObterValoresContainerRCL(ByVal parChave As ChaveLinhaAnexo03_RREO, ByVal parColuna As Short, ByVal pardtMesFinal As Short) As Decimal

        funObterValoresContainerRCL = Nothing

        If glfValoresRCLPeriodo.Locate("Chave", parChave) Then
            Select Case parColuna
                Case 1      '********* Exercício Anterior
                    funObterValoresContainerRCL = glfValoresRCLPeriodo.FieldByName("TotalUltimos12Meses").AsCurrency
                Case 2      '********* 1o. Quadrimestre
                    If glfImprimeSemestral Then
                        funObterValoresContainerRCL = glfValoresRCLPeriodo.FieldByName("Valor1Semestre").AsCurrency
                    Else
                        funObterValoresContainerRCL = glfValoresRCLPeriodo.FieldByName("Valor1Quadrimestre").AsCurrency
                    End If
                Case 3
                    If glfImprimeSemestral Then
                        funObterValoresContainerRCL = glfValoresRCLPeriodo.FieldByName("Valor1Semestre").AsCurrency + glfValoresRCLPeriodo.FieldByName("Valor2Semestre").AsCurrency
                    Else
                        funObterValoresContainerRCL = glfValoresRCLPeriodo.FieldByName("Valor1Quadrimestre").AsCurrency + glfValoresRCLPeriodo.FieldByName("Valor2Quadrimestre").AsCurrency
                    End If
                Case 4
                    If glfImprimeSemestral Then
                        funObterValoresContainerRCL = Nothing
                    Else
                        funObterValoresContainerRCL = glfValoresRCLPeriodo.FieldByName("Valor1Quadrimestre").AsCurrency + glfValoresRCLPeriodo.FieldByName("Valor2Quadrimestre").AsCurrency + glfValoresRCLPeriodo.FieldByName("Valor3Quadrimestre").AsCurrency
                    End If
            End Select

        End If

        ' Columns for periods not yet reached are zeroed by final month. With final month 8,
        ' column 3 returns Valor1Quadrimestre + Valor2Quadrimestre but column 4 returns 0. With
        ' final month 4 or 6, columns 3 and 4 both return 0.
        If (parColuna = 3 Or parColuna = 4) And (pardtMesFinal = 4 Or pardtMesFinal = 6) Then funObterValoresContainerRCL = Nothing
        If parColuna = 4 And pardtMesFinal = 8 Then funObterValoresContainerRCL = Nothing

    End Function


End Class
