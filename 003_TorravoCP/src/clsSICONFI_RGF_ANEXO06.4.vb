' Writes two sections of a fiscal management report annex into the spreadsheet at row locLinhaXLS:
' the consolidated debt block and the guarantees block, each a three-column table of label, amount
' and percentage. Both pick the period heading from glfDtMesInicial and glfDtMesFinal and the
' column captions from glbExercicio, then add a limit row whose percentage is read from the
' RelLRFGestaoFiscalIndice table. ImprimeDivida_2017 pulls its amounts through
' clsSICONFI_RGF_ANEXO02 into a clsContainer, while ImprimeGarantias takes them from
' clsSICONFI_RGF_ANEXO03. Negative amounts can be shown in parentheses through funRetornaNumero,
' which sets shared marker fields that subLimpaVariavelParenteses must clear before each value.
' When glfGeracaoRelatorio is False, per-period values are also written to columns 5 to 7 beside
' the table.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO06


    Public Sub ImprimeDivida_2017()

        ' Name of the container column to read, chosen from the final month below; a name
        ' containing Quadrimestre also switches the 2021+ heading to the four-month wording.
        Dim glbSemestre As String = ""
        Dim locIdConta As String = ""
        Dim locCarregaDados As SULibrary.clsContainer
        Dim locclsRel As New clsSICONFI_RGF_ANEXO02

        locCarregaDados = New SULibrary.clsContainer()
        ' Account used for the limit amount; it stays 49 unless the exercise is 2020 or later,
        ' where it is replaced further down.
        locIdConta = "49"
        'Caso a opção "Quadrimestral" seja selecionada, o Campo descrito no 
        'Arquivo será "vlQuadrimestre1"
        '"vlQuadrimestre2" ou 
        '"vlQuadrimestre3"
        locCarregaDados.LoadFromContainer(locclsRel.funCarregaDados_2017(9999, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5, False, (IIf(glfEhSistemaIARO, glfEhSistemaIARO, glfGeracaoRelatorio))), "", False)
        ' Maps the final month to the container column: 6 to the first semester, and 4, 8 and 12
        ' to the three four-month periods. The container was filled once for the user's whole
        ' month range; its fourth argument is True only for a six-month span, e.g. months 1 to 6
        ' give 6 - 1 = 5, while 1 to 4 give 3. The last argument is True when glfEhSistemaIARO is
        ' True, otherwise it is glfGeracaoRelatorio.
        Select Case glfDtMesFinal
            Case 6
                glbSemestre = "vlSemestre1"
            Case 12 And glfDtMesInicial = 7
                glbSemestre = "vlSemestre2"
            Case 4
                glbSemestre = "vlQuadrimestre1"
            Case 8
                glbSemestre = "vlQuadrimestre2"
            Case 12
                glbSemestre = "vlQuadrimestre3"
        End Select
        ' Blank row before the section heading, whose three cells get bold text on a grey
        ' background.
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula("DÍVIDA CONSOLIDADA",
                                locLinhaXLS, 1, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

        ' From 2021 the amount caption names the reference period; any glbSemestre value without
        ' Quadrimestre gets the semester wording.
        If glbExercicio >= 2021 Then
            If glbSemestre.Contains("Quadrimestre") Then
                subXLSImprimeCelula("VALOR ATÉ O QUADRIMESTRE DE REFERÊNCIA",
                                 locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                 , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

            Else
                subXLSImprimeCelula("VALOR ATÉ O SEMESTRE DE REFERÊNCIA",
                                 locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                 , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

            End If
        Else
            subXLSImprimeCelula("VALOR",
                                locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

        End If
        ' From 2020 the caption says adjusted RCL, matching the divisor chosen for the percentage
        ' below.
        If glbExercicio >= 2020 Then
            subXLSImprimeCelula("% SOBRE A RCL AJUSTADA",
                                  locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                  , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)
        Else
            subXLSImprimeCelula("% SOBRE A RCL",
                                locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)
        End If

        subXLSPulaLinha(1, locLinhaXLS)
        ' The skip has already advanced locLinhaXLS, so the border goes on the heading row just
        ' written (locLinhaXLS - 1), with top and bottom lines and vertical separators across
        ' columns 1 to 3.
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3,
                SULibrary.XL_BORDAEXTERNA.SU_XLS_BORDA_SUP_INF_CIMA, , ,
               SULibrary.XL_BORDAINTERNA.SU_XLS_BORDA_VERTICAL)

        subXLSImprimeCelula("Dívida Consolidada Líquida",
                                locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                , , , , , , , , "50")
        ' Clears the parenthesis markers left by earlier values so this amount is only wrapped if
        ' it is negative itself.
        subLimpaVariavelParenteses()

        ' Amount of the chosen period for account 46 from 2022, 45 before. From 2018 a negative
        ' amount becomes its absolute value wrapped in parentheses, e.g. -1500 prints as (1500) in
        ' the mask format.
        locVlCalculo1 = funRetornaNumero(funRetornaValorCalculado(locCarregaDados, glbSemestre, If(glbExercicio >= 2022, "46", "45")))

        'Valor referente ao Semestre 1
        subXLSImprimeCelula((locParentesesAberto & VBLibrary.VB6Methods.Format6(locVlCalculo1,
                                                          locMascara, 0, 0) &
                                        locParentesesFechado),
                                locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                , , , , locMascaraXLS, , , , "50")

        ' Cleared again so the markers set by the amount do not carry onto the percentage.
        subLimpaVariavelParenteses()
        locVlCalculo1 = 0
        ' Percentage = debt / base * 100, rounded to 2 places; the debt is read from the same
        ' locclsRel instance, and the base is the adjusted RCL from 2020, otherwise glfValorRCL. A
        ' zero base leaves 0. For example 500000 over 10000000 gives 5.00; a negative debt makes
        ' funRetornaNumero set the parentheses.
        If glbExercicio >= 2020 Then
            If locValorRCLAjustadaLimiteEndividamento <> 0 Then locVlCalculo1 = funArredondarPerc((funRetornaNumero(locclsRel.ObterValorDividaConsolidadaLiquidaRGF6) / locValorRCLAjustadaLimiteEndividamento) * 100, 2)
        Else
            If glfValorRCL <> 0 Then locVlCalculo1 = funArredondarPerc((funRetornaNumero(locclsRel.ObterValorDividaConsolidadaLiquidaRGF6) / glfValorRCL) * 100, 2)
        End If

        subXLSImprimeCelula((locParentesesAberto & VBLibrary.VB6Methods.Format6(locVlCalculo1, locMascara, 0, 0) &
                                        locParentesesFechado),
                                locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                , , , , SULibrary.XL_FORMATO.SU_XLS_PERCENTAGE_0)

        ' Middle row of the table: vertical separators only, applied to the current row before it
        ' is skipped.
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 3,
                SULibrary.XL_BORDAEXTERNA.SU_XLS_SEM_BORDA, , ,
                SULibrary.XL_BORDAINTERNA.SU_XLS_BORDA_VERTICAL)
        'Ficha 1 e 2 - Valor referente ao Quadrimestre 1
        subXLSPulaLinha(1, locLinhaXLS)

        ' Outside report generation, the same account's value for each of the three four-month
        ' periods goes to columns 5 to 7 of this row, read from the container loaded for the
        ' user's range and tagged 50 like the row label.
        If glfGeracaoRelatorio = False Then
            subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlQuadrimestre1", If(glbExercicio >= 2022, "46", "45"))), 2),
                    locLinhaXLS, 5, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                    , , , , , , , , "50")
            'Ficha 3 e 4 - Valor referente ao Quadrimestre 2
            subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlQuadrimestre2", If(glbExercicio >= 2022, "46", "45"))), 2),
                    locLinhaXLS, 6, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                    , , , , , , , , "50")
            'Ficha 5 e     - Valor referente ao Quadrimestre 3
            subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlQuadrimestre3", If(glbExercicio >= 2022, "46", "45"))), 2),
                    locLinhaXLS, 7, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                    , , , , , , , , "50")
        End If

        subXLSImprimeCelula("Limite Definido por Resolução do Senado Federal", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL, , , , , , , , , "60")

        ' Sums pcIndice over accounts 3 and 4; institution type 1 takes idPoder below 3, any other
        ' type takes idPoder 3.
        glbSQL = "SELECT pcIndice FROM RelLRFGestaoFiscalIndice "
        glbSQL &= "WHERE cdConta BETWEEN 3 AND 4 "
        If glbTipoInstituicao = 1 Then
            glbSQL &= "AND idPoder < 3 "
        Else
            glbSQL &= "AND idPoder = 3"
        End If
        ' The block runs when supCreateRecordset returns False and then reads glbSnapShot, so
        ' False is the loaded result here; on any other result the limit values and side columns
        ' are not written.
        If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0,
                                    glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.TAB_DADOS, SULibrary.modSUSQL.glbPlataforma) = False Then

            Do While glbSnapShot.EOF = False
                ' Adds every matching row's pcIndice onto locPercentual, starting from whatever
                ' the field holds on entry.
                locPercentual += glbSnapShot("pcIndice").Value
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            'OC 2.963.772
            'SB 2.1.3

            'Ficha 1 e 2 - Valor referente ao Semestre 1
            If glbExercicio >= 2022 Then
                ' Account for the limit amount: 52 from 2022, 51 in 2020 and 2021, and the 49 set
                ' at the top for earlier years.
                locIdConta = "52"
            ElseIf glbExercicio >= 2020 Then
                locIdConta = "51"
            End If
            ' Limit amount for the chosen period, rounded to 2 places in column 2; column 3 shows
            ' the summed index in percentage format.
            locVlCalculo1 = funRetornaValorCalculado(locCarregaDados, glbSemestre, locIdConta)
            subXLSImprimeCelula(funArredondarPerc(CDbl(locVlCalculo1), 2),
                                    locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , locMascaraXLS)

            subXLSImprimeCelula(locPercentual,
                                    locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , SULibrary.XL_FORMATO.SU_XLS_PERCENTAGE_0)

            subXLSPulaLinha(1, locLinhaXLS)
            ' Closing row of the table: bottom border with vertical separators, placed on the row
            ' just written.
            SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3,
                            SULibrary.XL_BORDAEXTERNA.SU_XLS_BORDA_SUP_INF_BAIXO, , ,
                            SULibrary.XL_BORDAINTERNA.SU_XLS_BORDA_VERTICAL)
            'Ficha 1 - Valor referente ao Quadrimestre 1
            subXLSPulaLinha(1, locLinhaXLS)
            If glfGeracaoRelatorio = False Then
                ' The side columns reload the container per period instead of reusing the first
                ' load: a six-month span reloads months 1-6 and 6-12 for the two semesters, any
                ' other span reloads 1-4, 5-8 and 9-12 for the three four-month periods. The
                ' fourth argument still reflects the user's range, not the reloaded one.
                If Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5 Then
                    locCarregaDados.LoadFromContainer(locclsRel.funCarregaDados_2017(9999, glfUGRPPS, 1, 6, Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5, False, (IIf(glfEhSistemaIARO, glfEhSistemaIARO, glfGeracaoRelatorio))), "", False)
                    subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlSemestre1", locIdConta)), 2),
                                    locLinhaXLS, 5, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , , , , , "60")
                    'Ficha 3 e 4 - Valor referente ao Quadrimestre 2
                    locCarregaDados.LoadFromContainer(locclsRel.funCarregaDados_2017(9999, glfUGRPPS, 6, 12, Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5, False, (IIf(glfEhSistemaIARO, glfEhSistemaIARO, glfGeracaoRelatorio))), "", False)

                    subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlSemestre2", locIdConta)), 2),
                                    locLinhaXLS, 6, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , , , , , "60")
                Else

                    locCarregaDados.LoadFromContainer(locclsRel.funCarregaDados_2017(9999, glfUGRPPS, 1, 4, Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5, False, (IIf(glfEhSistemaIARO, glfEhSistemaIARO, glfGeracaoRelatorio))), "", False)

                    subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlQuadrimestre1", locIdConta)), 2),
                                    locLinhaXLS, 5, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , , , , , "60")

                    locCarregaDados.LoadFromContainer(locclsRel.funCarregaDados_2017(9999, glfUGRPPS, 5, 8, Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5, False, (IIf(glfEhSistemaIARO, glfEhSistemaIARO, glfGeracaoRelatorio))), "", False)

                    subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlQuadrimestre2", locIdConta)), 2),
                                    locLinhaXLS, 6, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , , , , , "60")

                    locCarregaDados.LoadFromContainer(locclsRel.funCarregaDados_2017(9999, glfUGRPPS, 9, 12, Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5, False, (IIf(glfEhSistemaIARO, glfEhSistemaIARO, glfGeracaoRelatorio))), "", False)

                    subXLSImprimeCelula(funArredondarPerc(CDbl(funRetornaValorCalculado(locCarregaDados, "vlQuadrimestre3", locIdConta)), 2),
                                    locLinhaXLS, 7, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , , , , , "60")
                End If

            End If

            locCarregaDados = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Before 2018, or for zero and positive values, the value passes through and the markers are
    ''' left as they are; otherwise the markers become ( and ) and the absolute value is returned,
    ''' e.g. -250 gives 250 with both set. The markers stay set until subLimpaVariavelParenteses
    ''' runs.
    ''' </summary>
    Private Function funRetornaNumero(parValor As Decimal) As Decimal

        If glbExercicio >= 2018 And parValor < 0 Then
            locParentesesAberto = "("
            locParentesesFechado = ")"
            parValor = parValor * (-1)
        End If

        Return parValor
    End Function

    ''' <summary>
    ''' Must run before each funRetornaNumero call whose markers are printed, or a previous negative
    ''' value keeps wrapping the next one.
    ''' </summary>
    Private Sub subLimpaVariavelParenteses()

        locParentesesAberto = ""
        locParentesesFechado = ""

    End Sub


    ''' <summary>
    ''' Unlike the debt block, every final month other than 6 gets the four-month wording here, and
    ''' the amounts come from clsSICONFI_RGF_ANEXO03 rather than a container.
    ''' </summary>
    Public Sub ImprimeGarantias()

        Dim clsAnexo3 As New clsSICONFI_RGF_ANEXO03
        ' Only drives the column caption; it is Semestre or Quadrimestre after the Select.
        Dim vSemestre As String
        Dim blnValorRCLPadrao As Boolean
        vSemestre = ""
        'Caso a opção "Quadrimestral" seja selecionada, o Campo descrito no 
        'Arquivo será "vlQuadrimestre1"
        '"vlQuadrimestre2" ou 
        '"vlQuadrimestre3"
        Select Case glfDtMesFinal
            Case 6
                vSemestre = "Semestre"
            Case 12 And glfDtMesInicial = 7
                vSemestre = "Semestre"
            Case Else
                vSemestre = "Quadrimestre"
        End Select

        subXLSImprimeCelula("GARANTIAS DE VALORES",
                                  locLinhaXLS, 1, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                  , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

        subXLSImprimeCelula("VALOR",
                                locLinhaXLS, 2, "C",
                                8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO, , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

        ' Same caption rules as the debt block: from 2021 the reference period is named, before
        ' that plain VALOR.
        If glbExercicio >= 2021 Then
            If vSemestre.Contains("Quadrimestre") Then
                subXLSImprimeCelula("VALOR ATÉ O QUADRIMESTRE DE REFERÊNCIA",
                                 locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                 , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

            Else
                subXLSImprimeCelula("VALOR ATÉ O SEMESTRE DE REFERÊNCIA",
                                 locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                 , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

            End If
        Else
            subXLSImprimeCelula("VALOR",
                                locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)

        End If
        If glbExercicio >= 2020 Then
            subXLSImprimeCelula("% SOBRE A RCL AJUSTADA",
                                  locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                  , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)
        Else
            subXLSImprimeCelula("% SOBRE A RCL",
                                locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.SU_XLS_NEGRITO,
                                , SULibrary.enuIndiceCores.SU_CINZA_25, SULibrary.enuIndiceCores.SU_Preto)
        End If
        subXLSPulaLinha(1, locLinhaXLS)
        ' Border on the heading row just written, as in the debt block.
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3,
                SULibrary.XL_BORDAEXTERNA.SU_XLS_BORDA_SUP_INF_CIMA, , ,
               SULibrary.XL_BORDAINTERNA.SU_XLS_BORDA_VERTICAL)
        'SSM 52.305
        If glbExercicio <= 2017 Then
            subXLSImprimeCelula("Total das Garantias",
                                locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                , , , , , , , , "70")
        Else
            subXLSImprimeCelula("Total das Garantias Concedidas",
                                locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                , , , , , , , , "70")
        End If
        ' During report generation the standard RCL values are requested whatever
        ' glfValoresRCLPadrao says.
        blnValorRCLPadrao = glfValoresRCLPadrao
        If glfGeracaoRelatorio = True Then blnValorRCLPadrao = True

        ' Total and its percentage over RCL are written only when the annex loads; on False both
        ' cells stay empty but the row is still advanced. Both cells use the amount mask, not the
        ' percentage format.
        If clsAnexo3.ObterValoresAnexo(Val(glfDtMesInicial), Val(glfDtMesFinal), glfUGRPPS, blnValorRCLPadrao) = True Then
            subXLSImprimeCelula(clsAnexo3.ValorTotalVGarantias,
                            locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                            , , , , locMascaraXLS)
            subXLSImprimeCelula(clsAnexo3.PercentualGarantiasSobreRCL,
                    locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                    , , , , locMascaraXLS)
        End If

        subXLSPulaLinha(1, locLinhaXLS)
        ' Middle row: vertical separators only, on the row just left.
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3,
                SULibrary.XL_BORDAEXTERNA.SU_XLS_SEM_BORDA, , ,
               SULibrary.XL_BORDAINTERNA.SU_XLS_BORDA_VERTICAL)
        'Ficha 1 e 2 - Valor referente ao Limite
        subXLSImprimeCelula("Limite Definido por Resolução do Senado Federal", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL, , , , , , , , , "80")
        ' Reset here because locPercentual is a shared field that the debt block adds into.
        locPercentual = 0

        ' Only the first row's pcIndice is used, for power 1 and account 5; with no row the
        ' percentage stays 0.
        glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 And cdConta = 5"
        If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0,
                                    glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.TAB_DADOS, SULibrary.modSUSQL.glbPlataforma) = False Then
            If glbSnapShot.EOF = False Then
                locPercentual = glbSnapShot("pcIndice").Value
            End If
            glbSnapShot.Close()

            locVlCalculo1 = 0
            ' Limit = base * percentage / 100, the base being the adjusted RCL from 2020, or
            ' locVlReceitaAnt plus locVlReceitaAtu before; a zero base or percentage leaves 0. For
            ' example a base of 8000000 with 10 gives 800000. The printed figure is that limit
            ' divided by locValor and rounded to 2 places.
            If glbExercicio >= 2020 Then
                If locValorRCLAjustadaLimiteEndividamento <> 0 And locPercentual <> 0 Then locVlCalculo1 = (locValorRCLAjustadaLimiteEndividamento * locPercentual) / 100
            Else
                If locVlReceitaAnt + locVlReceitaAtu <> 0 And locPercentual <> 0 Then locVlCalculo1 = ((locVlReceitaAnt + locVlReceitaAtu) * locPercentual) / 100
            End If
            ' OC 2.984.631 - conversão de milhões na ajustada
            'Ficha 1 e 2 - Valor referente ao Semestre 1
            subXLSImprimeCelula(funArredondarPerc(CDbl(locVlCalculo1 / locValor), 2),
                                    locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , locMascaraXLS)

            ' Column 3 shows the index itself in percentage format, not a computed ratio.
            subXLSImprimeCelula(locPercentual,
                                    locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                                    , , , , SULibrary.XL_FORMATO.SU_XLS_PERCENTAGE_0)
            subXLSPulaLinha(1, locLinhaXLS)
            ' Closing row: bottom border with vertical separators on the row just written.
            SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3,
                            SULibrary.XL_BORDAEXTERNA.SU_XLS_BORDA_SUP_INF_BAIXO, , ,
                            SULibrary.XL_BORDAINTERNA.SU_XLS_BORDA_VERTICAL)

            'Ficha 1 e 2 - Valor referente ao Quadrimestre 1
            subXLSPulaLinha(1, locLinhaXLS)
            ' Side columns 5 to 7 take the per-period RCL fields locValorRCLQ1 to locValorRCLQ3 as
            ' they stand, rounded to 2 places and tagged 80 like the limit label.
            If glfGeracaoRelatorio = False Then
                subXLSImprimeCelula(funArredondarPerc(CDbl(locValorRCLQ1), 2),
                        locLinhaXLS, 5, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                        , , , , , , , , "80")
                'Ficha 3 e 4 - Valor referente ao Quadrimestre 2
                subXLSImprimeCelula(funArredondarPerc(CDbl(locValorRCLQ2), 2),
                        locLinhaXLS, 6, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                        , , , , , , , , "80")
                'Ficha 5 e     - Valor referente ao Quadrimestre 3
                subXLSImprimeCelula(funArredondarPerc(CDbl(locValorRCLQ3), 2),
                        locLinhaXLS, 7, "D", 8, SULibrary.XL_ESTILO.SU_XLS_ESTILO_NORMAL,
                        , , , , , , , , "80")
            End If
        End If

    End Sub
End Class
