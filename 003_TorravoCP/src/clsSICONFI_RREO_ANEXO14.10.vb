' Builds the combined nominal and primary result block of this annex in the Excel output, taking
' its figures from the Annex 06 report. funResultadoNominalPrimario runs the Annex 06 generation
' and reads its primary result, plus its nominal result from fiscal year 2018 on. It then draws a
' four-row shaded header and hands each result row to a printer chosen by year.
' subImprimeResultadoPrimario writes one row with the target, the achieved value and the
' percentage. Both advance the shared sheet row counter locLinXLS, so each block lands below the
' previous one.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUTexto
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUMensagem
Imports SULibrary.modSUGeral

Partial Public Class clsSICONFI_RREO_ANEXO14

#Region " MODULOS "

    'VARIAVEIS ANEXO 06

#End Region

#Region " SUB ANEXO 14 "

    ''' <summary>
    ''' Returns 0 when the report was cancelled and nothing was drawn, or -1 (VB True as Short) once
    ''' the block is written.
    ''' </summary>
    Private Function funResultadoNominalPrimario() As Short

        Dim objAnexo06 As New Torravo.CP.clsSICONFI_RREO_ANEXO06
        Dim vlPeriodoAplicadoResultadoPrimario As Decimal = 0
        Dim vlMetaResultadoNominal As Decimal
        Dim vlMetaResultadoPrimario As Decimal = 0
        Dim vlPeriodoAplicadoResultadoNominal As Decimal

        ' Runs before GerarRelatorio, which receives the clsAnexo06RREO_* objects as its last
        ' three arguments.
        Call subMontaContainer_RREO_Anexo06()

        'INFORMAÇÕES ADICIONADAS CONFORME A STN - faz dentro da classe 14
        If glbExercicio <= 2017 Then
            ' For 2017 and earlier the boolean argument is forced to False; later years pass
            ' glfGeracaoRelatorio through unchanged.
            Call objAnexo06.GerarRelatorio(587, 9999, "", glfUGRPPS, glfDtMesInicial, glfDtMesFinal, "", 1, False, clsAnexo06RREO_ReceitasPrimarias, clsAnexo06RREO_DespesasPrimarias, clsAnexo06RREO_MetasFiscais)
        Else
            Call objAnexo06.GerarRelatorio(587, 9999, "", glfUGRPPS, glfDtMesInicial, glfDtMesFinal, "", 1, glfGeracaoRelatorio, clsAnexo06RREO_ReceitasPrimarias, clsAnexo06RREO_DespesasPrimarias, clsAnexo06RREO_MetasFiscais)
        End If

        ' These getters are read only after GerarRelatorio has run on the same objAnexo06
        ' instance.
        vlPeriodoAplicadoResultadoPrimario = objAnexo06.ObterValorResultadoPrimarioAteBim()

        '07/07/2016 - SICONFI 5ª EDIÇÃO
        vlMetaResultadoPrimario = objAnexo06.ObterValorResultadoPrimarioMetaVlrCorrente

        'INFORMAÇÕES ADICIONADO CONFORME A STN - NO ANEXO 14.
        If glbExercicio >= 2018 Then
            ' Before 2018 both nominal values keep their Decimal default of zero, but only the
            ' 2018-and-later branches below use them.
            vlPeriodoAplicadoResultadoNominal = objAnexo06.ObterValorResultadoNominalAteBim()
            vlMetaResultadoNominal = objAnexo06.ObterValorResultadoNominalMetaVlrCorrente()
        End If

        funResultadoNominalPrimario = 0

        ' The cancellation flag is checked after Annex 06 generation, so a cancelled run leaves
        ' the sheet untouched and the function returns 0.
        If glbRelatorioCancelado = False Then

            ' Closes a box around the current row before moving on to the header.
            Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaCaixaExterna)

            Call subXLSPulaLinha(1, locLinXLS)

            ' The header spans four rows. Column 1 holds the title, column 4 the target (a),
            ' column 5 the achieved value (b), and merged columns 6–7 the ratio (b/a). Their
            ' labels stack across rows, so column 4 reads "Meta Fixada no / Anexo de Metas /
            ' Fiscais da LDO / (a)".
            Call subXLSImprimeCelula("", locLinXLS, 1, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25, "C")
            Call subXLSImprimeCelula("Meta Fixada no", locLinXLS, 4, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("Resultado Apurado", locLinXLS, 5, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("% em Relação à Meta", locLinXLS, 6, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            Call subXLSPulaLinha(1, locLinXLS)

            ' The title order follows the row order printed below.
            If glbExercicio >= 2019 Then
                Call subXLSImprimeCelula("RESULTADOS PRIMÁRIO E NOMINAL", locLinXLS, 1, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25, "C")
            Else
                Call subXLSImprimeCelula("RESULTADOS NOMINAL E PRIMÁRIO", locLinXLS, 1, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25, "C")

            End If
            Call subXLSImprimeCelula("Anexo de Metas", locLinXLS, 4, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("Até o Bimestre", locLinXLS, 5, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("", locLinXLS, 6, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            Call subXLSPulaLinha(1, locLinXLS)

            Call subXLSImprimeCelula("", locLinXLS, 1, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25, "C")
            Call subXLSImprimeCelula("Fiscais da LDO", locLinXLS, 4, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("", locLinXLS, 5, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("", locLinXLS, 6, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            Call subXLSPulaLinha(1, locLinXLS)

            Call subXLSImprimeCelula("", locLinXLS, 1, "C", 8, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25, "C")
            Call subXLSImprimeCelula("(a)", locLinXLS, 4, "C", 0, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("(b)", locLinXLS, 5, "C", 0, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSImprimeCelula("(b/a)", locLinXLS, 6, "C", 0, XL_ESTILO.xlNormal, "", , SULibrary.enuIndiceCores.xlCinza25)
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            ' locLinXLS - 3 reaches back to the first header row, so columns 1–3 merge across all
            ' four header rows. The border call covers the same range.
            Call subXLSAgrupaCelulas(locLinXLS - 3, 1, locLinXLS, 3)
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Call supXLSPoeBordas(locLinXLS - 3, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaCaixaInterna, , , XL_BORDAINTERNA.xlBordaInterna, -4138)
            Call subXLSPulaLinha(1, locLinXLS)

            ' Up to 2018 the nominal row comes first under key "500" and the primary row follows
            ' under "510". From 2019 the order reverses: primary takes "500" and nominal "510".
            If glbExercicio = 2018 Then
                Call subImprimeResultadoNominal_Apartir_2018(vlPeriodoAplicadoResultadoNominal, vlMetaResultadoNominal, "500")
            ElseIf glbExercicio = 2017 Then
                Call subImprimeResultadoNominal_2017("500")
            ElseIf glbExercicio <= 2016 Then
                Call subImprimeResultadoNominal("500")
            End If

            ' locLinXLS is passed ByRef, so the row advance made inside carries over to the
            ' nominal row printed next in 2019 and later.
            Call subImprimeResultadoPrimario(vlMetaResultadoPrimario, vlPeriodoAplicadoResultadoPrimario, locLinXLS, locMilhares, IIf(glbExercicio >= 2019, "500", "510"))

            If glbExercicio >= 2019 Then
                Call subImprimeResultadoNominal_Apartir_2018(vlPeriodoAplicadoResultadoNominal, vlMetaResultadoNominal, "510")
            End If

            funResultadoNominalPrimario = -1

        End If

    End Function

    ''' <summary>
    ''' Writes one labelled row and leaves parLinXLS on the following row.
    ''' </summary>
    Private Sub subImprimeResultadoPrimario(ByVal parvlMeta As Decimal, ByVal parVlPeriodoAplic As Decimal, ByRef parLinXLS As Integer, ByVal parMilhares As Short, ByVal parChave As String)

        Call subXLSImprimeCelula("Resultado Primário", parLinXLS, 1, "E", 8, , , , , , , , , , parChave)
        Call subXLSAgrupaCelulas(parLinXLS, 1, parLinXLS, 3)
        ' Amounts are divided by parMilhares before display. For example, a target of 200000 with
        ' parMilhares 1000 shows as 200.
        Call subXLSImprimeCelula(parvlMeta / parMilhares, parLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, , , , , XL_FORMATO.Numero, locMascara)
        Call subXLSImprimeCelula(parVlPeriodoAplic / parMilhares, parLinXLS, 5, "D", 8, XL_ESTILO.xlNormal, , , , , XL_FORMATO.Numero, locMascara)

        ' The percentage is written only for a nonzero target, which avoids dividing by zero;
        ' otherwise the cell stays blank. For example, 150000 / 200000 * 100 gives 75, formatted
        ' as "75.00".
        If parvlMeta <> 0 Then
            Dim vlTotalPercentual As Decimal
            vlTotalPercentual = VBLibrary.VB6Methods.Format6(((parVlPeriodoAplic / parvlMeta) * 100), "0.00", 0, 0)
            Call subXLSImprimeCelula(vlTotalPercentual, parLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, , , , , XL_FORMATO.Numero, "0.00")
        End If

        Call subXLSAgrupaCelulas(parLinXLS, 6, parLinXLS, 7)
        ' The row gets the same inner-border style and -4138 argument as the header rows.
        Call supXLSPoeBordas(parLinXLS, 1, parLinXLS, 7, XL_BORDAEXTERNA.xlNenhumaBorda, 0, , XL_BORDAINTERNA.xlBordaInterna, -4138)
        Call subXLSPulaLinha(1, parLinXLS)

    End Sub

#End Region


End Class
