' Writes rows of the expense section of an Excel report from two record containers, one holding
' expenses other than intra-budget ones and one holding intra-budget expenses only. Each printing
' method writes cells on the current row glfLinXLS and then advances it, so rows come out in the
' order the methods are called. Money columns are container field sums divided by glfMilhares,
' while the share percentages divide unscaled sums by the general yearly totals held in shared
' fields. A thirteenth column, for vlNaoProcessado, exists only when the final month is 12, and
' the border width follows that same test. CalcularPercentual_SomenteIntra stores per-record
' percentages in the intra container rather than printing them.
Imports SULibrary.modSUPRINT
Imports SULibrary.clsUtilTexto

Partial Public Class clsSICONFI_RREO_ANEXO02

    ' ==========================================================================================
    ' -- VARIÁVEIS LOCAIS

    ' -- Locais de impressão

    Private Sub imprimirPrimeiraLinha_DespesaExcetoIntra()

        ' The label goes in column 1 in bold, with font size 10 when glfChkMilharesValue is -1 and
        ' 7 otherwise.
        subXLSImprimeCelula("DESPESAS(EXCETO INTRAORÇAMENTÁRIAS)(I)", glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 7), estNegrito)

        ' Columns 3 to 6 and 8 to 12 hold field sums divided by glfMilhares; the percentage
        ' columns 7 and 11 are left unscaled.
        subXLSImprimeCelula(Container_DespesaExcetoIntra("vlOrcadoInicial").sum / glfMilhares, glfLinXLS, 3, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaExcetoIntra("VlOrcadoAno").sum / glfMilhares, glfLinXLS, 4, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaExcetoIntra("vlEmpenhadoBim").sum / glfMilhares, glfLinXLS, 5, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaExcetoIntra("vlEmpenhadoAno").sum / glfMilhares, glfLinXLS, 6, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)

        ' IIf evaluates every argument before choosing one, so the inner zero guard keeps the
        ' division from failing even when the outer test already picks 0. With a positive total,
        ' exercises from 2017 get the rounded share, e.g. 250000 / 1000000 * 100 = 25.00, and
        ' earlier exercises get a flat 100.
        Dim parPercentual As Decimal = IIf(glfTotalGeralEmpenhadoAno > 0,
                                         IIf(glbExercicio >= 2017,
                                             funArredondarPerc((Container_DespesaExcetoIntra("vlEmpenhadoAno").sum / IIf(glfTotalGeralEmpenhadoAno = 0, 1, glfTotalGeralEmpenhadoAno)) * 100, 2),
                                             100),
                                             0)
        subXLSImprimeCelula(parPercentual, glfLinXLS, 7, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)

        ' The remaining balance in column 8 is the yearly budget minus the yearly committed
        ' amount, scaled like the other money columns.
        subXLSImprimeCelula((Container_DespesaExcetoIntra("VlOrcadoAno").sum - Container_DespesaExcetoIntra("vlEmpenhadoAno").sum) / glfMilhares, glfLinXLS, 8, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)

        subXLSImprimeCelula(Container_DespesaExcetoIntra("vlLiquidadoBim").sum / glfMilhares, glfLinXLS, 9, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaExcetoIntra("vlLiquidadoAno").sum / glfMilhares, glfLinXLS, 10, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)

        ' Uses the same rule as the committed percentage, applied to the liquidated amounts and
        ' their general total.
        Dim parPercentual2 As Decimal = IIf(glfTotalGeralLiquidadoAno > 0,
                                          IIf(glbExercicio >= 2017,
                                              funArredondarPerc((Container_DespesaExcetoIntra("vlLiquidadoAno").sum / IIf(glfTotalGeralLiquidadoAno = 0, 1, glfTotalGeralLiquidadoAno)) * 100, 2),
                                               100),
                                               0)
        subXLSImprimeCelula(parPercentual2, glfLinXLS, 11, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)

        subXLSImprimeCelula((Container_DespesaExcetoIntra("VlOrcadoAno").sum - Container_DespesaExcetoIntra("vlLiquidadoAno").sum) / glfMilhares, glfLinXLS, 12, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)
        ' The unprocessed amount is printed only for a December end month, which also widens the
        ' bordered range to column 13.
        If Val(glfDtMesFinal) = 12 Then subXLSImprimeCelula(Container_DespesaExcetoIntra.FieldByName("vlNaoProcessado").sum / glfMilhares, glfLinXLS, 13, "D", 8, estNegrito,,,,, fmtMilhar, glfMascara.Value)
        subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Val(glfDtMesFinal) = 12, 13, 12),,,, bordaInterna)

        ' Moves glfLinXLS down one row, so the next printing method starts below this one.
        subXLSPulaLinha(1, glfLinXLS)

    End Sub

    ''' <summary>
    ''' Goes through the non-intra container from its first record and stops early if
    ''' glbRelatorioCancelado is set. SomaFuncaoXLS2015_ExcetoIntra runs only when cdFuncao differs
    ''' from the previous record. ImprimeProgramaXLS2015_ExcetoIntra runs for every record while the
    ''' cursor is on it.
    ''' </summary>
    Private Sub imprimirFuncaoSubfuncao_DespesaExcetoIntra()
        Container_DespesaExcetoIntra.MoveFirst()
        ' Starts at 0, so the first record triggers the function step unless its cdFuncao is 0.
        Dim parFuncao As Short
        While Not Container_DespesaExcetoIntra.EOF
            If glbRelatorioCancelado Then Exit While
            If parFuncao <> Container_DespesaExcetoIntra("cdFuncao").Value Then
                SomaFuncaoXLS2015_ExcetoIntra()
                ImprimeProgramaXLS2015_ExcetoIntra()
            Else
                ImprimeProgramaXLS2015_ExcetoIntra()
            End If
            parFuncao = Container_DespesaExcetoIntra("cdFuncao").Value
            Container_DespesaExcetoIntra.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Fills columns 3 onward of the current row with totals from the intra-only container. The
    ''' flag shades the row with colour index 15; otherwise the enum keeps its default value.
    ''' </summary>
    Private Sub imprimirLinhaTotal_DespesaIntraOrcamentaria(parImprimirLinhaCorCinza As Boolean)
        Dim parCorCinza As enuIndiceCores
        If parImprimirLinhaCorCinza Then parCorCinza = 15

        Dim parTotalGeralEmpenhadoAno, parTotalGeralLiquidadoAno As Decimal
        ' In table 2, exercises before 2017 measure percentages against the intra-only totals.
        ' From 2017 on, and in every other table, they use the general totals.
        If glfQuadroXLS = 2 Then
            parTotalGeralEmpenhadoAno = IIf(glbExercicio >= 2017, glfTotalGeralEmpenhadoAno, glfVlEmpenhadoAnoIntra)
            parTotalGeralLiquidadoAno = IIf(glbExercicio >= 2017, glfTotalGeralLiquidadoAno, glfVlLiquidadoAnoIntra)
        Else
            parTotalGeralEmpenhadoAno = glfTotalGeralEmpenhadoAno
            parTotalGeralLiquidadoAno = glfTotalGeralLiquidadoAno
        End If
        subXLSImprimeCelula(Container_DespesaSomenteIntra.FieldByName("vlOrcadoInicial").sum / glfMilhares, glfLinXLS, 3, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaSomenteIntra.FieldByName("VlOrcadoAno").sum / glfMilhares, glfLinXLS, 4, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaSomenteIntra.FieldByName("vlEmpenhadoBim").sum / glfMilhares, glfLinXLS, 5, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaSomenteIntra.FieldByName("vlEmpenhadoAno").sum / glfMilhares, glfLinXLS, 6, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)

        Dim parPercentualEmpenhadoAno As Decimal
        ' The percentage stays 0 when glfTotalEmpenhadoAno plus glfVlEmpenhadoAnoIntra is zero.
        ' Unlike the first-row percentages, it is not rounded here.
        If glfTotalEmpenhadoAno + glfVlEmpenhadoAnoIntra <> 0 Then parPercentualEmpenhadoAno = (Container_DespesaSomenteIntra.FieldByName("vlEmpenhadoAno").sum / parTotalGeralEmpenhadoAno) * 100
        subXLSImprimeCelula(parPercentualEmpenhadoAno, glfLinXLS, 7, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)

        subXLSImprimeCelula((Container_DespesaSomenteIntra.FieldByName("VlOrcadoAno").sum - Container_DespesaSomenteIntra.FieldByName("vlEmpenhadoAno").sum) / glfMilhares, glfLinXLS, 8, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)

        subXLSImprimeCelula(Container_DespesaSomenteIntra.FieldByName("vlLiquidadoBim").sum / glfMilhares, glfLinXLS, 9, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)
        subXLSImprimeCelula(Container_DespesaSomenteIntra.FieldByName("vlLiquidadoAno").sum / glfMilhares, glfLinXLS, 10, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)

        Dim parPercentualLiquidadoAno As Decimal
        ' Follows the same rule as the committed percentage, using the liquidated sums and totals.
        If glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra <> 0 Then parPercentualLiquidadoAno = (Container_DespesaSomenteIntra.FieldByName("vlLiquidadoAno").sum / parTotalGeralLiquidadoAno) * 100
        subXLSImprimeCelula(parPercentualLiquidadoAno, glfLinXLS, 11, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)

        subXLSImprimeCelula((Container_DespesaSomenteIntra.FieldByName("VlOrcadoAno").sum - Container_DespesaSomenteIntra.FieldByName("vlLiquidadoAno").sum) / glfMilhares, glfLinXLS, 12, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)
        If Val(glfDtMesFinal) = 12 Then subXLSImprimeCelula(Container_DespesaSomenteIntra.FieldByName("vlNaoProcessado").sum / glfMilhares, glfLinXLS, 13, "D", 8,,,, parCorCinza,, fmtMilhar, glfMascara.Value)

        subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Val(glfDtMesFinal) = 12, 13, 12),,,, bordaInterna)

        subXLSPulaLinha(1, glfLinXLS)
    End Sub

    ''' <summary>
    ''' Writes percentageEmpenhadoAno and percentageLiquidadoAno into each intra record, rounded to
    ''' two places. For example, 1500 committed against a denominator of 6000 gives 25.00. Exercises
    ''' before 2017 use the intra-only totals as denominators, and later ones use the general
    ''' totals.
    ''' </summary>
    Private Sub CalcularPercentual_SomenteIntra()
        Try
            Dim parVlEmpenhadoAno, parVlLiquidadoAno As Decimal
            Dim parDenominadorEmpenhadoAno As Decimal = IIf(glbExercicio >= 2017,
                                                        glfTotalGeralEmpenhadoAno,
                                                        glfVlEmpenhadoAnoIntra)
            Dim parDenominadorLiquidadoAno As Decimal = IIf(glbExercicio >= 2017,
                                                        glfTotalGeralLiquidadoAno,
                                                        glfVlLiquidadoAnoIntra)
            Container_DespesaSomenteIntra.MoveFirst()
            While Not Container_DespesaSomenteIntra.EOF
                parVlEmpenhadoAno = CDec(Container_DespesaSomenteIntra.FieldByName("vlEmpenhadoAno").Value)
                parVlLiquidadoAno = CDec(Container_DespesaSomenteIntra.FieldByName("vlLiquidadoAno").Value)

                ' A zero denominator is replaced by 1 so the division cannot fail.
                Container_DespesaSomenteIntra.FieldByName("percentualEmpenhadoAno").Value = funArredondarPerc((parVlEmpenhadoAno / IIf(parDenominadorEmpenhadoAno = 0, 1, parDenominadorEmpenhadoAno)) * 100, 2)
                Container_DespesaSomenteIntra.FieldByName("percentualLiquidadoAno").Value = funArredondarPerc((parVlLiquidadoAno / IIf(parDenominadorLiquidadoAno = 0, 1, parDenominadorLiquidadoAno)) * 100, 2)

                Container_DespesaSomenteIntra.MoveNext()
            End While
        Catch e As System.Exception
            ' Any exception ends the loop at the failing record and is passed to the system
            ' message handler. Records already visited keep their new percentages.
            sugTrataMensagensSistema(e)
        End Try
    End Sub

End Class
