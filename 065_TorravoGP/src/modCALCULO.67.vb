' Builds a set of arrayVerbaFicha entries for the period held in snpWorkFerias, using the current
' records of sncFuncionario and sncInstalacaoFerias together with module state such as
' glcDataCalculo, GlcTipoCalculo, locinPgtoDifFerias and locSeqPeriodosFerias. FeriasNormais2Mes
' first picks one of two code sets by LocTipoPeriodo, takes the day count from
' MatrizInstalacaoCalendario and works out a payment date. It then decides whether the payment
' month and the month after it are read with calculation type 9 or 10. Each entry's quantities and
' values come from ValorFicha reads: the code reads the target's vlMensal after each call, adds it
' into vlIntegral, and then marks the entry with inGravaFicha and InHabilitadoMovto. It also sets
' the module flags locFerias2Mes1p or locFerias2Mes2p and uses locValor as scratch.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBPIS
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Takes no arguments and returns nothing. All input comes from module-level records and
    ''' arrays, and all output goes back into arrayVerbaFicha and module flags. Every entry is
    ''' reached by passing a code to arrayVerbaApontador, whose Apontador gives the index into
    ''' arrayVerbaFicha. The snp and snc records must already be positioned on the period and
    ''' employee being processed, because their current fields are read throughout.
    ''' </summary>
    Public Sub FeriasNormais2Mes()

        ' Compared with LocTipoPeriodo to choose between the two code sets below. Any value other
        ' than "F", not only one particular alternative, takes the second set.
        Const cts_vbFeriasNormal As String = "F"

        ' Kept as text. Every later use passes it through Format6 or DateAdd6, so it must hold
        ' something those accept as a date.
        Dim locDtPagamento As String = ""
        ' Calculation type passed to ValorFicha for the payment month. It is 9 unless dtFolhaCompl
        ' falls in the same month as the payment date, in which case it becomes 10.
        Dim locInc As Short
        ' Calculation type for the month after payment. It becomes 10 only when BuscaValorFicha
        ' finds a positive value there.
        Dim locInc2 As Short
        ' Write flag passed with the payment-month reads: 0 by default, and -1 (True in VB) when
        ' the complementary month matches.
        Dim locInGravaFicha As Short
        ' Write flag for the following-month reads, set together with locInc2.
        Dim locInGravaComp As Short
        ' Number of days used as QtMensal for several entries. When it is zero, the routine exits
        ' before touching anything.
        Dim locVrDiasFerias As Short
        ' Codes from here down are keys for arrayVerbaApontador, not indexes into arrayVerbaFicha.
        ' They are filled in by the period-type test below.
        Dim locSeqVerbaPagto As Short
        Dim locSeqVerbaConcessao As Short
        Dim locSeqVerbaPagtoTemp As Short
        Dim locSeqVerbaConcessaoTemp As Short
        Dim locSeqvbOrigFeriasA As Short
        Dim locSeqvbOrigAbono As Short
        Dim locSeqvbOrigFeriasPg As Short
        Dim locSeqvbOrigDifFerias As Short

        ' Both branches assign the same eight variables and differ only in the codes. All logic
        ' below runs on whichever set is chosen.
        If LocTipoPeriodo.Value = cts_vbFeriasNormal Then
            locSeqVerbaPagto = 1094
            locSeqVerbaConcessao = 1098
            locSeqVerbaPagtoTemp = 1093
            locSeqVerbaConcessaoTemp = 1097
            locSeqvbOrigFeriasA = 1371
            locSeqvbOrigAbono = 1372
            locSeqvbOrigFeriasPg = 1373
            locSeqvbOrigDifFerias = 1374
        Else
            locSeqVerbaPagto = 1084
            locSeqVerbaConcessao = 1088
            locSeqVerbaPagtoTemp = 1083
            locSeqVerbaConcessaoTemp = 1087
            locSeqvbOrigFeriasA = 1221
            locSeqvbOrigAbono = 1222
            locSeqvbOrigFeriasPg = 1223
            locSeqvbOrigDifFerias = 1224
        End If

        ' A null inTipoPeriodo and any value other than "A" both read row 5, so only "A" reads row
        ' 4.
        If Not IsNull(snpWorkFerias.Item("inTipoPeriodo").Value) Then

            If snpWorkFerias.Item("inTipoPeriodo").Value = "A" Then
                locVrDiasFerias = MatrizInstalacaoCalendario(4).nrDias_1
            Else
                locVrDiasFerias = MatrizInstalacaoCalendario(5).nrDias_1
            End If
        Else
            locVrDiasFerias = MatrizInstalacaoCalendario(5).nrDias_1
        End If

        ' With zero days, nothing is computed and neither locFerias2Mes1p nor locFerias2Mes2p is
        ' set.
        If locVrDiasFerias = 0 Then Exit Sub

        ' Defaults are type 9 with no write flag for both months. The checks below may raise
        ' either month to 10 and -1.
        locInc = 9
        locInc2 = 9
        locInGravaFicha = 0
        locInGravaComp = 0

        ' This test is on "A", while the code choice above is on "F". A value that is neither
        ' takes the second code set and still sets locFerias2Mes1p. This routine only ever sets
        ' these flags to True.
        If LocTipoPeriodo.Value = "A" Then
            locFerias2Mes2p = True
        Else
            locFerias2Mes1p = True
        End If
        If snpWorkFerias.Item("InPagtoFolha").Value = "S" Then
            ' DtPgtoFolha is used as stored, including its own day.
            locDtPagamento = snpWorkFerias.Item("DtPgtoFolha").Value
        Else

            ' Builds the text "01/mm/yyyy", the first day of DtPagamento's month.
            locDtPagamento = "01/" & VB6Methods.Format6(snpWorkFerias.Item("DtPagamento").Value, "mm/yyyy", 0, 0)
        End If

        ' Runs after the choice above, so for InTransicaoVerbas "I" the first day of
        ' dtInicioConcessao's month wins over both other sources.
        If snpWorkFerias.Item("InTransicaoVerbas").Value = "I" Then
            locDtPagamento = "01/" & VB6Methods.Format6(snpWorkFerias.Item("dtInicioConcessao").Value, "mm/yyyy", 0, 0)

        End If


        ' The comparison is on month and year only. For example, a dtFolhaCompl on day 20 matches
        ' a payment date on day 1 of the same month, and then payment-month reads switch to type
        ' 10 with writing on.
        If VB6Methods.IsDate6(sncFuncionario.Item("dtFolhaCompl").Value) Then
            If VB6Methods.Format6(sncFuncionario.Item("dtFolhaCompl").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(locDtPagamento, "mm/yyyy", 0, 0) Then
                locInc = 10
                locInGravaFicha = -1
            End If
        End If

        ' The following-month check only runs when inPgtoDiferencaFerias is "S" and the period is
        ' not proportional. Otherwise locInc2 stays 9 and locInGravaComp stays 0.
        If sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S" And snpWorkFerias.Item("inFeriasProporcional").Value = False Then

            ' Year-first, zero-padded "yyyy/mm" strings compare correctly as text. The test holds
            ' when the month after payment is earlier than the calculation month, e.g. payment in
            ' month M and calculation in M+2 or later. With calculation in M+1 the strings are
            ' equal and the test fails.
            If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then

                ' Looks up code 2100 with type 10 in the month after payment. A positive result
                ' moves the following-month reads to type 10 with writing on.
                If BuscaValorFicha("B", "VI", sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), 10, 1, 2100, " ") > 0 Then
                    locInc2 = 10
                    locInGravaComp = -1
                End If
            End If
        End If

        ' Everything up to the end of the routine is skipped only when all of these hold:
        ' locFerias2Mes1p is set, differences are paid, the period is not proportional, payment
        ' falls in the calculation month, concession started in an earlier month, and
        ' BuscaValorFicha returns 0 for code 1060 on the first day of the concession month. VB's
        ' And does not short-circuit, so BuscaValorFicha is called even when an earlier term is
        ' already False.
        If Not CBool(locFerias2Mes1p And sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S" And snpWorkFerias.Item("inFeriasProporcional").Value = False And (VB6Methods.Format6(locDtPagamento, "yyyymm", 0, 0) = VB6Methods.Format6(glcDataCalculo, "yyyymm", 0, 0)) And (VB6Methods.Format6(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyymm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyymm", 0, 0)) And BuscaValorFicha("B", "VM", sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, VB6Methods.Format6("01/" & VB6Methods.Format6(snpWorkFerias.Item("dtInicioConcessao").Value, "MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0), GlcTipoCalculo, 1, 1060, "W") = 0) Then

            ' ROTINA DE GERAÇÃO DE VALOR PADRÃO
            If snpWorkFerias.Item("inFeriasProporcional").Value Or sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S" Then
                ' qtIntegral is the sum of QtMensal of codes 1066 and 1083, and QtMensal is the
                ' day count. For a proportional period the inner branch is skipped, so these
                ' quantities and the "N Dias" text are final and vlIntegral stays 0.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).QtMensal = locVrDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlComplemento.Value = CStr(arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).QtMensal) & " Dias"
                ' vlIntegral starts from zero because the reads below add into it.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlIntegral = 0

                If sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S" And snpWorkFerias.Item("inFeriasProporcional").Value = False Then
                    ' Payment-month read into this entry using the temporary payment code, locInc
                    ' and locInGravaFicha. The code then takes the target's vlMensal as that
                    ' read's result.
                    ValorFicha("VM", locInc, 1, "C", locDtPagamento, locSeqVerbaPagtoTemp, locSeqvbOrigFeriasPg, locInGravaFicha)
                    ' vlIntegral becomes the running total. For example, 1000 for the payment
                    ' month, 200 from the complementary read and 50 for the next month end as
                    ' vlIntegral 1250.
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlMensal

                    'rotina adaptada para gerar no proprio mes valores FGTS e INSS Resc ref-1705 e 1706 da forma mais simples,
                    'qdo se tratar de recisao                                                          27/02/06
                    If GlcTipoCalculo = 10 Then
                        ' Only for GlcTipoCalculo 10. This is a second read of the same payment
                        ' month with TipoCalculo.FolhaComplementar and write flag 0, and its
                        ' result is added to the total.
                        ValorFicha("VM", TipoCalculo.FolhaComplementar, 0, "C", locDtPagamento, locSeqVerbaPagtoTemp, locSeqvbOrigFeriasPg, locInGravaFicha)
                        arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlMensal
                    End If

                    ' The same month test as above decides whether the following month is read,
                    ' now with locInc2 and locInGravaComp.
                    If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                        ValorFicha("VM", locInc2, 1, "C", VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), locSeqVerbaPagtoTemp, locSeqvbOrigFeriasPg, locInGravaComp)
                        arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlMensal
                    End If
                    ' Quantities are set again after the reads, so the final values come from
                    ' 1066/1083 and the day count, whatever the reads left in them.
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal

                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).QtMensal = locVrDiasFerias

                    ' Unless locinPgtoDifFerias is "P", the day count is replaced by qtIntegral.
                    ' For example, with 10 days and qtIntegral 30, "P" keeps 10 and any other
                    ' value gives 30.
                    If locinPgtoDifFerias <> "P" Then
                        arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).qtIntegral
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlMensal = 0 'False
                End If
                ' vlMensal is cleared so the total lives only in vlIntegral. The entry is then
                ' marked for writing and enabled, both for proportional periods and for difference
                ' payment.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).vlMensal = 0 'False
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasPg).Apontador).InHabilitadoMovto.Value = "S"

            Else

                ' Entries already marked "I" are left untouched. Because the branch below can set
                ' "I", 1348 is skipped on a later run once it has been disabled.
                If arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).InHabilitadoMovto.Value <> "I" Then

                    ' A type "G" read keyed on dtInicioConcessao rather than the payment date,
                    ' taking the temporary payment code into 1348.
                    ValorFicha("G", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, locSeqVerbaPagtoTemp, 1348, locInGravaFicha)
                    ' qtIntegral prefers 1393's qtIntegral and falls back to 1394's only when
                    ' 1393's is zero or less.
                    If arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).qtIntegral
                    End If
                    ' QtMensal always sums both codes, whichever one supplied qtIntegral.
                    arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).inGravaFicha.Value = "S"

                    ' Disabled when GlcTipoCalculo is 1, or when differences are not paid and
                    ' locSeqPeriodosFerias is "FA". It then gets InHabilitadoMovto "I", vlAuxiliar
                    ' 0.99999 and vlMensal 0, while inGravaFicha stays "S" and the quantities are
                    ' kept.
                    If GlcTipoCalculo = 1 Or (sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "N" And locSeqPeriodosFerias = "FA") Then
                        arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).vlAuxiliar = 0.99999
                        arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).vlMensal = 0
                    Else

                        ' Otherwise, only when the read produced zero, quantities fall back to
                        ' 1066 plus 1083 and both values are zeroed. A nonzero read keeps the
                        ' 1393/1394 quantities and its vlMensal.
                        If arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).vlMensal = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).qtIntegral + arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).qtIntegral
                            arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).vlMensal = 0 'False
                            arrayVerbaFicha(arrayVerbaApontador(1348).Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    End If
                End If
            End If

            ' Runs whichever branch was taken above. It has the same shape as 1348 but reads
            ' locSeqVerbaPagto instead of the temporary code.
            If arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).InHabilitadoMovto.Value <> "I" Then


                ValorFicha("G", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, locSeqVerbaPagto, 1349, locInGravaFicha)
                If arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).qtIntegral
                End If
                arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).inGravaFicha.Value = "S"


                ' Same disable rule as for 1348. Once "I" is set, the guard above skips this entry
                ' on later runs.
                If GlcTipoCalculo = 1 Or (sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "N" And locSeqPeriodosFerias = "FA") Then
                    arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).vlAuxiliar = 0.99999
                    arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).vlMensal = 0
                Else

                    If arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).vlMensal = 0 Then
                        ' The fallback uses 1067's QtMensal when it is positive, else 1084's, for
                        ' both quantities. Unlike 1348, it picks one code instead of summing two.
                        arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).qtIntegral = If(arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal > 0, arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal, arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal)
                        arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).QtMensal = If(arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal > 0, arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal, arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal)
                        arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).vlMensal = 0 'False
                        arrayVerbaFicha(arrayVerbaApontador(1349).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            End If

            ' Only when differences are paid. It fills locSeqvbOrigFeriasA from the non-temporary
            ' payment code.
            If sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S" Then
                ' Starts from the sum of QtMensal of 1066 and 1083.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal

                ' If that sum is zero, inPgtoFerias is "N" and the calculation month is later than
                ' dtInicioConcessao's month, quantities come from 1060 and 1077 instead.
                If arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).qtIntegral = 0 And snpWorkFerias.Item("inPgtoFerias").Value = "N" And VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm", 0, 0) Then '19/04/05
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal
                End If

                ' Day count first, then overwritten by qtIntegral unless locinPgtoDifFerias is
                ' "P".
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).QtMensal = locVrDiasFerias

                If locinPgtoDifFerias <> "P" Then
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).qtIntegral
                End If

                ' A single space clears the complement text, unlike the entries that show "N
                ' Dias". vlIntegral is reset before the sums.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlComplemento.Value = " "
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlIntegral = 0

                ' Payment-month read of locSeqVerbaPagto, with the same type and write flag as the
                ' other payment-month reads.
                ValorFicha("VM", locInc, 1, "C", locDtPagamento, locSeqVerbaPagto, locSeqvbOrigFeriasA, locInGravaFicha)
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlMensal

                'rotina adaptada para gerar no proprio mes valores FGTS e INSS Resc ref-1705 e 1706 da forma mais simples,
                'qdo se tratar de recisao                                                          27/02/06
                If GlcTipoCalculo = 10 Then
                    ' Added only when GlcTipoCalculo is 10, with write flag 0.
                    ValorFicha("VM", TipoCalculo.FolhaComplementar, 0, "C", locDtPagamento, locSeqVerbaPagto, locSeqvbOrigFeriasA, locInGravaFicha)
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlMensal
                End If

                If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                    ' The following month is added only when it is earlier than the calculation
                    ' month.
                    ValorFicha("VM", locInc2, 1, "C", VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), locSeqVerbaPagto, locSeqvbOrigFeriasA, locInGravaComp)
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlMensal
                End If

                ' Clears vlMensal, then marks the entry for writing and enables it. The total
                ' remains in vlIntegral.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).vlMensal = 0 'False
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigFeriasA).Apontador).InHabilitadoMovto.Value = "S"

            End If

            ' Source code 1095 is fixed here, not taken from the chosen code set.
            If arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).InHabilitadoMovto.Value <> "I" Then


                ValorFicha("G", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, 1095, 1350, locInGravaFicha)

                ' Quantities are the sum of QtMensal of 1068 and 1085, and QtMensal equals
                ' qtIntegral.
                arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).inGravaFicha.Value = "S"

                ' Same disable rule as above.
                If GlcTipoCalculo = 1 Or (sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "N" And locSeqPeriodosFerias = "FA") Then
                    arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).vlAuxiliar = 0.99999
                    arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).vlMensal = 0
                Else

                    ' A zero read only clears values and sets "S". Unlike 1348 and 1349, the
                    ' quantities are not replaced.
                    If arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).vlMensal = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).vlMensal = 0 'False
                        arrayVerbaFicha(arrayVerbaApontador(1350).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            End If


            ' Same shape as 1350, reading fixed code 1096.
            If arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).InHabilitadoMovto.Value <> "I" Then
                ValorFicha("G", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, 1096, 1351, locInGravaFicha)


                arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).inGravaFicha.Value = "S"

                ' Same disable rule as above.
                If GlcTipoCalculo = 1 Or (sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "N" And locSeqPeriodosFerias = "FA") Then
                    arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).vlAuxiliar = 0.99999
                    arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).vlMensal = 0
                Else
                    ' A zero read clears values and enables the entry while keeping its
                    ' quantities.
                    If arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).vlMensal = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).vlMensal = 0 'False
                        arrayVerbaFicha(arrayVerbaApontador(1351).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            End If

            ' Taken when inMediaProporcional is set or differences are paid. Otherwise 1352 is
            ' filled instead.
            If (snpWorkFerias.Item("inMediaProporcional").Value Or sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S") Then
                ' Starts from QtMensal of 1070 plus 1068, with the day count shown as "N Dias" in
                ' the complement.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).QtMensal = locVrDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlComplemento.Value = CStr(arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).QtMensal) & " " & "Dias"
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral = 0

                If sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S" And snpWorkFerias.Item("inFeriasProporcional").Value = False Then
                    ' Uses "VI" instead of "VM", with the temporary concession code and the
                    ' payment-month type and write flag.
                    ValorFicha("VI", locInc, 1, "C", locDtPagamento, locSeqVerbaConcessaoTemp, locSeqvbOrigDifFerias, locInGravaFicha)
                    ' Overwrites the qtIntegral set just above with 1066 plus 1083. It falls back
                    ' to 1070 plus 1068 under the same three conditions used for
                    ' locSeqvbOrigFeriasA.
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal

                    If arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).qtIntegral = 0 And snpWorkFerias.Item("inPgtoFerias").Value = "N" And VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm", 0, 0) Then '19/04/05
                        arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).QtMensal = locVrDiasFerias

                    ' Unless locinPgtoDifFerias is "P", QtMensal takes the qtIntegral just
                    ' computed.
                    If locinPgtoDifFerias <> "P" Then
                        arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).qtIntegral
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral

                    'rotina adaptada para gerar no proprio mes valores FGTS e INSS Resc ref-1705 e 1706 da forma mais simples,
                    'qdo se tratar de recisao                                                          27/02/06
                    If GlcTipoCalculo = 10 Then
                        ' The complementary read for type 10 uses "VM", not "VI".
                        ValorFicha("VM", TipoCalculo.FolhaComplementar, 0, "C", locDtPagamento, locSeqVerbaConcessaoTemp, locSeqvbOrigDifFerias, locInGravaFicha)
                        arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlMensal
                    End If

                    If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                        ' locValor holds the running vlIntegral across the call, and the
                        ' following-month result left in vlMensal is added to it.
                        locValor = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral
                        ValorFicha("VI", locInc2, 1, "C", VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), locSeqVerbaConcessaoTemp, locSeqvbOrigDifFerias, locInGravaComp)
                        arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral = locValor + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlMensal
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlMensal = 0 'False
                Else
                    ' For a proportional period with differences not paid, or with media
                    ' proportional alone, a single "VI" payment-month read becomes vlIntegral. No
                    ' complementary or following-month read is added.
                    ValorFicha("VI", locInc, 1, "C", locDtPagamento, locSeqVerbaConcessaoTemp, locSeqvbOrigDifFerias, locInGravaFicha)
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlMensal = 0 'False
                End If

                ' Whichever branch ran, vlMensal ends at zero and the entry is written and
                ' enabled.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).vlMensal = 0 'False
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigDifFerias).Apontador).InHabilitadoMovto.Value = "S"

            Else

                ' The total is the sum of two reads keyed on dtInicioConcessao: a "G" read of 1070
                ' and a "VM" read of 1087.
                If arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).InHabilitadoMovto.Value <> "I" Then

                    ValorFicha("G", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, 1070, 1352, locInGravaFicha)
                    ' The first result is moved to vlIntegral and vlMensal is cleared, so the
                    ' second read's vlMensal can be added cleanly.
                    arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlMensal = 0 'False

                    ValorFicha("VM", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, 1087, 1352, locInGravaFicha)

                    arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlMensal
                    ' Unlike the entries above, vlMensal is left holding the total too. For
                    ' example, 300 from 1070 and 100 from 1087 give 400 in both fields.
                    arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlIntegral
                    ' Quantities are taken from 1393/1394 the same way as for 1348.
                    If arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).qtIntegral
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).inGravaFicha.Value = "S"

                    ' Same disable rule as above.
                    If GlcTipoCalculo = 1 Or (sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "N" And locSeqPeriodosFerias = "FA") Then
                        arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlAuxiliar = 0.99999
                        arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlMensal = 0
                    Else
                        ' The zero test sees the combined total, so quantities fall back to 1070
                        ' plus 1087 only when both reads gave zero.
                        If arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlMensal = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).qtIntegral + arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).qtIntegral
                            arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).vlMensal = 0 'False
                            arrayVerbaFicha(arrayVerbaApontador(1352).Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    End If
                End If
            End If

            ' Same two-read pattern as 1352, using 1071 and 1088.
            If arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).InHabilitadoMovto.Value <> "I" Then

                ValorFicha("G", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, 1071, 1353, locInGravaFicha)
                arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlMensal = 0 'False

                ValorFicha("VM", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, 1088, 1353, locInGravaFicha)

                ' vlIntegral and vlMensal both end as the sum of the two reads.
                arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlIntegral
                If arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).qtIntegral
                End If
                arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).inGravaFicha.Value = "S"

                ' Same disable rule as above.
                If GlcTipoCalculo = 1 Or (sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "N" And locSeqPeriodosFerias = "FA") Then
                    arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlAuxiliar = 0.99999
                    arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlMensal = 0
                Else
                    If arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlMensal = 0 Then
                        ' The fallback uses 1071's QtMensal when it is positive, else 1088's, for
                        ' both quantities.
                        arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).qtIntegral = If(arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal > 0, arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal, arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal)
                        arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).QtMensal = If(arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal > 0, arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal, arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal)
                        arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).vlMensal = 0 'False
                        arrayVerbaFicha(arrayVerbaApontador(1353).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            End If

            ' Only when differences are paid. It fills locSeqvbOrigAbono with quantities from 1070
            ' plus 1068.
            If sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "S" Then
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).QtMensal = locVrDiasFerias 'dias de diferencas de ferias
                If locinPgtoDifFerias <> "P" Then
                    'Atribui a quantidade integral a quantidade mensal
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).qtIntegral
                End If
                ' The complement is a single space and vlIntegral is reset before the sums.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlComplemento.Value = " "
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral = 0

                ' Each month reads two codes, locSeqVerbaConcessao and 1307, and adds both. For
                ' example, 500 and 80 for the payment month plus 20 and 5 for the next month give
                ' 605.
                ValorFicha("VM", locInc, 1, "C", locDtPagamento, locSeqVerbaConcessao, locSeqvbOrigAbono, locInGravaFicha)
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlMensal

                ValorFicha("VM", locInc, 1, "C", locDtPagamento, 1307, locSeqvbOrigAbono, locInGravaFicha)
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlMensal

                'rotina adaptada para gerar no proprio mes valores FGTS e INSS Resc ref-1705 e 1706 da forma mais simples,
                'qdo se tratar de recisao                                                          27/02/06
                If GlcTipoCalculo = 10 Then
                    ' The type 10 complementary read covers locSeqVerbaConcessao only, not 1307.
                    ValorFicha("VM", TipoCalculo.FolhaComplementar, 0, "C", locDtPagamento, locSeqVerbaConcessao, locSeqvbOrigAbono, locInGravaFicha)
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlMensal
                End If

                ' The following month repeats both reads with locInc2 and locInGravaComp, under
                ' the same month test as elsewhere.
                If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                    ValorFicha("VM", locInc2, 1, "C", VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), locSeqVerbaConcessao, locSeqvbOrigAbono, locInGravaComp)
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlMensal

                    ValorFicha("VM", locInc2, 1, "C", VB6VariantMethods.DateAdd6("m", 1, locDtPagamento), 1307, locSeqvbOrigAbono, locInGravaComp)
                    arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlMensal
                End If

                ' The total stays in vlIntegral, vlMensal is cleared, and the entry is written and
                ' enabled.
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).vlMensal = 0 'False
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locSeqvbOrigAbono).Apontador).InHabilitadoMovto.Value = "S"
            End If

            'na recuperação de ferias o sistema nao recupera o componente 1307 - media de ferias
            'então vamos gera-lo para usa informação
            'foi desabilitada a media de ferias da msm maneira que foram desabilitadas as ferias
            If GlcTipoCalculo = 9 And locSeqPeriodosFerias = "FA" And sncInstalacaoFerias.Item("inPgtoDiferencaFerias").Value = "N" And locFerias2Mes1p = True Then
                ' Only employees whose TpInss is "C" or "T" reach this part of the branch.
                If sncFuncionario.Item("TpInss").Value = "C" Or sncFuncionario.Item("TpInss").Value = "T" Then
                    DesabilitaVerbas(1066) 'ferias antecip
                    DesabilitaVerbas(1067) 'exc de ferias antecip
                    DesabilitaVerbas(1068) 'ferias pagas
                    DesabilitaVerbas(1069) 'ferias pagas
                    DesabilitaVerbas(1070) 'media de ferias
                    DesabilitaVerbas(1071) 'media de ferias

                    ' Built after the six DesabilitaVerbas calls, so the 1066 qtIntegral read
                    ' below reflects whatever state that entry has after them. Write flag 0 is
                    ' passed.
                    ValorFicha("G", locInc, 1, "C", snpWorkFerias.Item("dtInicioConcessao").Value, 3121, 3190, 0)
                    ' qtIntegral comes from 1066's qtIntegral and QtMensal from 1309's qtIntegral.
                    ' The entry is then disabled at once with "I" and vlAuxiliar 0.99999.
                    arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).qtIntegral
                    arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).qtIntegral
                    arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlAuxiliar = 0.99999
                End If
            End If

            ' For "F", codes 1307 and 1324 are each read into themselves and parked in
            ' vlTemporario, with vlMensal cleared. All four reads in this block use write flag 0.
            If LocTipoPeriodo.Value = "F" Then

                ValorFicha("VM", locInc, 1, "C", locDtPagamento, 1307, 1307, 0)
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlTemporario = arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal = 0 'False

                ValorFicha("VM", locInc, 1, "C", locDtPagamento, 1324, 1324, 0)
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlTemporario = arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlMensal = 0 'False

                ' Marks 1394 with inSomaVlTemporario "T". The other branch marks 1393 instead.
                arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).inSomaVlTemporario.Value = "T"
            Else

                ' For any period type other than "F", codes 1325 and 1326 are parked in
                ' vlTemporario in the same way.
                ValorFicha("VM", locInc, 1, "C", locDtPagamento, 1325, 1325, 0)
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlTemporario = arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlMensal = 0 'False

                ValorFicha("VM", locInc, 1, "C", locDtPagamento, 1326, 1326, 0)
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlTemporario = arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlMensal = 0 'False

                ' Marks 1393 with inSomaVlTemporario "T", the counterpart of the 1394 flag in the
                ' "F" branch.
                arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).inSomaVlTemporario.Value = "T"
            End If
        End If
    End Sub

End Module
