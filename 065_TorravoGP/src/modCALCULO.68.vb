' Fills the payroll entries in arrayVerbaFicha for a vacation period that is open in the current
' calculation, working from the current snpWorkFerias and snpWorkCalculo records. Each entry is
' reached as arrayVerbaFicha(arrayVerbaApontador(code).Apontador). The routine first settles a
' vacation-day quantity, a flag that chooses between two families of ValorFicha source codes, and
' a calendar slot in modESCALA that later blocks read day counts from. Depending on
' GlcTipoCalculo, it then either values the vacation, reducer and abono entries through
' ValorFicha, moving each result from vlMensal into vlIntegral, or only sets quantities for the
' difference entries. After that it writes quantities, percentages and label text for the
' remaining entries and marks each one to be recorded. Later blocks depend on earlier ones: the
' Pagamento de Ferias section tests the vlIntegral left by the first section, and the final
' abono-only block overwrites several entries filled above.
Option Strict Off
Option Explicit On




Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime

Imports GP.Calculo
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modCALCULO

    ''' <summary>
    ''' Works entirely through shared state. It reads the current rows of snpWorkFerias,
    ''' snpWorkCalculo, sncInstalacaoFerias and sncFuncionario, and the globals GlcTipoCalculo,
    ''' GlcOpcaoCalculo, glcDataCalculo and GlfinInterrupcaoFeriascomRetornoAutomatico. It writes
    ''' into arrayVerbaFicha, MatrizInstalacaoCalendario, glbParametro and locDiasFerias_2Mes. Those
    ''' rows must already be positioned on the period being calculated, and arrayVerbaApontador must
    ''' resolve every code used below.
    ''' </summary>
    Sub FeriasPeriodoAberto()

        ' Day quantity reused by most entries below as integral quantity, label text and auxiliary
        ' value. It is zero whenever the field chosen for it is zero, and that is one of the
        ' conditions of the final abono-only block.
        Dim locQtDiasFerias As Double

        ' Chooses the source code in every ValorFicha call. At 0 the sources are 1231, 1089, 1256
        ' and 1235; at -1 they are 1229, 1072, 1254 and 1233. It starts at 0, and only the test
        ' that follows can change it.
        Dim locFeriasRestante As Short = 0

        ' Only GlcTipoCalculo 9 can set the flag, and only with a concession type other than R and
        ' a non-null inTipoPeriodo. The IsNull test sits in the outer condition, so the inner
        ' comparison with A never runs on a null period type.
        If GlcTipoCalculo = 9 And snpWorkFerias("InTipoConcessao").Value <> "R" And Not IsNull(snpWorkFerias("inTipoPeriodo").Value) Then
            ' Any non-null period type other than A switches to the alternative sources; an A type
            ' keeps the default family.
            If snpWorkFerias("inTipoPeriodo").Value <> "A" Then
                locFeriasRestante = -1
            End If
        End If

        ' An entitlement above 30 days switches the quantity to the conceded days. Example:
        ' NrDiasFeriasDireito 36 with NrDiasFeriasConcedidas 20 gives 20. NrDiasFeriasDireito 30
        ' gives 30 no matter how many days were conceded.
        If snpWorkCalculo("NrDiasFeriasDireito").Value > 30 Then
            locQtDiasFerias = snpWorkFerias("NrDiasFeriasConcedidas").Value
        Else
            locQtDiasFerias = snpWorkCalculo("NrDiasFeriasDireito").Value
        End If

        '# ATENÇÃO : CASO ALTERE ESSA SEQUENCIA, ALTERAR TAMBÉM O LANÇTO DA TABELA TMPFICHA, NA ROTINA FechamentoTabelasTemp DO
        '# MÓDULO MODCARGA E NESTA FUNÇÃO AS BASES DE CÁLCULO

        modESCALA.i = Calendario_Index(4, 0, 0, 0, "")

        'Zera dias do calendario
        If snpWorkFerias("inPgtoFerias").Value <> "S" Then
            ' modESCALA.i, set just above from Calendario_Index, is the calendar slot that the
            ' later blocks read nrDias_1 from, so it must be computed before any of them. The
            ' slot's unique and real hours are cleared unless inPgtoFerias is S; with S both keep
            ' their previous values.
            MatrizInstalacaoCalendario(modESCALA.i).qtUnicoHorasDia_1 = 0
            MatrizInstalacaoCalendario(modESCALA.i).qtRealHorasDia_1 = 0
        End If

        '--------------------------------------------------------------------------------------------------------
        '                              Pagamento de 13. Salário + Ferias + Aviso
        '--------------------------------------------------------------------------------------------------------
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 11 Or (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) Then

            ' Chooses between the ordinary path, which values 1230, 1090 and 1266 through
            ' ValorFicha, and the difference path, which fills 1231 and revalues 1090 and 1266.
            ' The ordinary path is taken for GlcTipoCalculo 1, when inPgtoDiferencaFerias is not
            ' S, or for concession type R unless GlcTipoCalculo is 10. Not binds more loosely than
            ' =, so that last term reads Not (GlcTipoCalculo = 10).
            If GlcTipoCalculo = 1 Or sncInstalacaoFerias("inPgtoDiferencaFerias").Value <> "S" Or (snpWorkFerias("InTipoConcessao").Value = "R" And Not GlcTipoCalculo = 10) Then
                'Ferias Ordinaria
                '------------------------------------------------------------------------------------------------------------
                '                                      Proporcional Ferias
                '------------------------------------------------------------------------------------------------------------
                'Ferias
                arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).qtIntegral = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).QtMensal = locQtDiasFerias

                ' Every ValorFicha call in this path passes VM, 3, the record's
                ' sqhabilitacaoficha, C and the first day of the concession start month, built as
                ' 01/ plus mm/yyyy. A concession starting on the 15th is therefore looked up at
                ' day 1 of that month. Only the source changes with the flag, 1231 or 1229; the
                ' target stays 1230.
                If locFeriasRestante = 0 Then

                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1231, 1230, 0)

                Else

                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1229, 1230, 0)

                End If

                ' The result is read back from the target's vlMensal after the call and copied
                ' into vlIntegral. The Pagamento de Ferias section later tests this vlIntegral: a
                ' positive value there stops 1231 from being set up again.
                arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).vlMensal

                ' The same copy-then-clear pair follows every ValorFicha call in this routine, so
                ' each valued amount ends up only in vlIntegral.
                arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).vlMensal = 0

                ' locFerias2p picks the label format for most entries. With it True, the day count
                ' is followed by d.- and NrPeriodo formatted with 00, so 30 days in period 2 read
                ' 30d.-02; otherwise the text is 30 Dias.
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).vlComplemento.Value = locQtDiasFerias & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).vlComplemento.Value = locQtDiasFerias & " Dias"
                End If

                ' vlAuxiliar holds the same day count as a number next to the text label.
                arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).vlAuxiliar = locQtDiasFerias

                ' Setting inGravaFicha and InHabilitadoMovto to S marks the entry as filled; the
                ' same pair closes each block below.
                arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).InHabilitadoMovto.Value = "S"

                'Redutor de Ferias
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                ' The reducer uses the conceded days rather than locQtDiasFerias. With 30 days of
                ' entitlement and 20 conceded, the vacation entry shows 30 and the reducer 20;
                ' with 36 of entitlement both show 20.
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value

                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlIntegral = 0

                ' Source 1089 or 1072 by flag, target 1090. Entry 1089 is reset further down under
                ' the Provisionamento heading, after this call has run.
                If locFeriasRestante = 0 Then
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1089, 1090, 0)
                Else
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1072, 1090, 0)
                End If

                ' Same move of the valued amount from vlMensal into vlIntegral as for 1230.
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlMensal

                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
                End If

                ' The reducer's auxiliary value and label both use the conceded days, matching its
                ' quantities.
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value

                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).InHabilitadoMovto.Value = "S"

                'ABONO
                '----------------------------------------------------------------------------------------------------
                'Proporcional Abono
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                ' The proportional abono takes the conceded vacation days, not
                ' NrDiasAbonoConcedidas, for its quantities, label and vlAuxiliar.
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlIntegral = 0

                If locFeriasRestante = 0 Then
                    ' Source 1256 or 1254 by flag, target 1266. Entry 1256 is also reset later in
                    ' this routine.
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1256, 1266, 0)
                Else
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1254, 1266, 0)
                End If

                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlMensal

                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
                End If

                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value

                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).InHabilitadoMovto.Value = "S"

            Else
                '----Ferias Diferença
                '----Proporcional
                'Ferias
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).qtIntegral = locNrDiasBaseVlrDia
                ' In the difference path 1231 is not valued. Its integral quantity comes from
                ' locNrDiasBaseVlrDia, a shared value this routine only reads, and its monthly
                ' quantity from locQtDiasFerias.
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).QtMensal = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlIntegral = 0
                ' Both value fields stay at zero; unlike 1230 in the ordinary path, no ValorFicha
                ' call targets 1231 here.
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlComplemento.Value = locQtDiasFerias & "d.-" _
                                                                                                         & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlComplemento.Value = locQtDiasFerias & " Dias"
                End If

                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlAuxiliar = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).InHabilitadoMovto.Value = "S"

                'Redutor de Ferias
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                ' Reducer quantities match the ordinary path; only the way it is valued differs
                ' below.
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                ' vlIntegral is set to 0 here, and it is overwritten by the copy after whichever
                ' ValorFicha call runs.
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlIntegral = 0


                'Mesma Competencia
                If locinPgtoDifFerias = "P" Or Month(CDate(glcDataCalculo)) = Month(CDate(snpWorkFerias("dtInicioConcessao").Value)) Then

                    ' The test just above treats locinPgtoDifFerias P, or a calculation month
                    ' equal to the concession start month, as the same period, and values with the
                    ' concession month and sqhabilitacaoficha. Month() yields only the month
                    ' number, so the year takes no part in this comparison.
                    If locFeriasRestante = 0 Then
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1089, 1090, 0)
                    Else
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1072, 1090, 0)
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlMensal

                    arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlMensal = 0

                Else

                    If locFeriasRestante = 0 Then
                        ' Otherwise the lookup passes 9 and 1 in place of 3 and
                        ' sqhabilitacaoficha, with the date one month before glcDataCalculo,
                        ' produced by DateAdd6 with interval m and -1.
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1089, 1090, 0)
                    Else
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1072, 1090, 0)
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlMensal

                    arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlMensal = 0

                End If

                ' The flags are set after either branch, so 1090 is marked filled whichever date
                ' was used.
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).InHabilitadoMovto.Value = "S"

                'Abono
                'Proporcional
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).qtIntegral = 0
                ' The abono entry keeps zero quantities in the difference path. Only its value is
                ' filled below, using the same same-period test and the same source pair, 1256 or
                ' 1254, as the ordinary path.
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlIntegral = 0

                'Mesma Competencia
                If locinPgtoDifFerias = "P" Or Month(CDate(glcDataCalculo)) = Month(CDate(snpWorkFerias("dtInicioConcessao").Value)) Then

                    ' Same-period case for the abono: concession month with sqhabilitacaoficha,
                    ' source chosen by the flag.
                    If locFeriasRestante = 0 Then
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1256, 1266, 0)
                    Else
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1254, 1266, 0)
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlMensal

                    arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlMensal = 0

                Else
                    If locFeriasRestante = 0 Then
                        ' Fallback for the abono: mode 9 with the month before glcDataCalculo, as
                        ' for the reducer.
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1256, 1266, 0)
                    Else
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1254, 1266, 0)
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlMensal

                    arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlMensal = 0

                End If

                ' As with 1090, the flags follow both branches.
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).InHabilitadoMovto.Value = "S"
            End If

            ' Averages follow their own switch: ordinary when GlcTipoCalculo is 1, when
            ' inPgtoDiferencaMedia is not S, or when the concession type is R. Unlike the vacation
            ' switch, type R takes the ordinary route here even when GlcTipoCalculo is 10.
            If GlcTipoCalculo = 1 Or sncInstalacaoFerias("inPgtoDiferencaMedia").Value <> "S" Or snpWorkFerias("InTipoConcessao").Value = "R" Then
                'Media de Ferias Ordinaria
                'media
                arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).qtIntegral = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).QtMensal = locQtDiasFerias

                If locFeriasRestante = 0 Then
                    ' Source 1235 or 1233 by flag, target 1234. The value ends in vlIntegral,
                    ' which the Pagamento de Ferias section tests before setting up 1235.
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1235, 1234, 0)
                Else
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1233, 1234, 0)
                End If

                ' Same copy-then-clear move of the valued amount.
                arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).vlMensal

                arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).vlComplemento.Value = locQtDiasFerias & "d.-" _
                                                                                                         & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).vlComplemento.Value = locQtDiasFerias & " Dias"
                End If

                ' The label and vlAuxiliar repeat locQtDiasFerias, as for 1230.
                arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).vlAuxiliar = locQtDiasFerias

                arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).InHabilitadoMovto.Value = "S"
            Else
                'Media Ferias Diferença
                'media
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).qtIntegral = locNrDiasBaseVlrDia
                ' The difference average mirrors 1231: base-day quantity in qtIntegral, vacation
                ' days in QtMensal, and no value.
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).QtMensal = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlComplemento.Value = locQtDiasFerias & "d.-" _
                                                                                                             & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlComplemento.Value = locQtDiasFerias & " Dias"
                End If

                ' Auxiliary value and flags as on the other difference entry.
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlAuxiliar = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).InHabilitadoMovto.Value = "S"
            End If


            ' The proportional entries 1169 and 1263 are skipped for GlcTipoCalculo 1 and for
            ' concession type R. Within this section, that leaves 9, 11 and 10 with option 2, for
            ' any other concession type.
            If Not (GlcTipoCalculo = 1 Or snpWorkFerias("InTipoConcessao").Value = "R") Then

                'Ferias Men(FeriasProporcionais)
                arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value

                ' yyyy/mm strings are zero-padded year then month, so comparing them as text
                ' follows calendar order. When locinPgtoDifFerias is P, or the calculation month
                ' is after the concession start month, the monthly quantity is the slot's
                ' nrDias_1; otherwise it is the conceded days.
                If locinPgtoDifFerias = "P" Or Format6(glcDataCalculo, "yyyy/mm") > Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then
                    arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).QtMensal = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                End If

                arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    ' The label is built from the QtMensal just chosen, so it shows either
                    ' calendar days or conceded days depending on that branch.
                    arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).QtMensal & "d.-" _
                                                                                                         & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).QtMensal & " Dias"
                End If

                ' vlAuxiliar also follows that QtMensal, not the conceded days in qtIntegral.
                arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).QtMensal

                arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1169).Apontador).InHabilitadoMovto.Value = "S"

                'Media Men(FeriasProporcionais)
                If Format6(glcDataCalculo, "yyyy/mm") <= Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then

                    ' Filled only when the calculation month is not after the concession start
                    ' month, the reverse of the month test above but without the P override. Both
                    ' quantities are the conceded days.
                    arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value

                    arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).vlMensal = 0

                    If locFerias2p = True Then
                        arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).QtMensal & "d.-" _
                                                                                                                   & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).QtMensal & " Dias"
                    End If

                    ' Label and auxiliary value come from QtMensal, which here equals the conceded
                    ' days.
                    arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).QtMensal

                    arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1263).Apontador).InHabilitadoMovto.Value = "S"

                End If

            End If


        End If

        '--------------------------------------------------------------------------------------------------------
        '                                         Pagamento de Ferias
        '--------------------------------------------------------------------------------------------------------
        If GlcTipoCalculo < 9 Or GlcTipoCalculo = 10 Then

            '----Ferias
            '-----Proporcional

            'Se Ferias não inicializou
            If Not arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).vlIntegral > 0 Then
                ' Runs only when 1230 holds no positive vlIntegral: for example when this call
                ' took the difference path, or when the ordinary valuation gave zero or less. It
                ' then fills 1231 exactly as the difference path does.
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).QtMensal = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlComplemento.Value = locQtDiasFerias & "d.-" _
                                                                                                         & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlComplemento.Value = locQtDiasFerias & " Dias"
                End If

                ' Label, auxiliary value and flags match the difference-path setup, so the result
                ' is the same whichever section filled 1231.
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlAuxiliar = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).InHabilitadoMovto.Value = "S"
            End If

            '----Media de Ferias
            '-----Proporcional

            'Se Media de Ferias não inicializou
            If Not arrayVerbaFicha(arrayVerbaApontador(1234).Apontador).vlIntegral > 0 Then
                ' Same rule for averages: 1235 is set up only when 1234 holds no positive
                ' vlIntegral.
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).QtMensal = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlMensal = 0

                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlComplemento.Value = locQtDiasFerias & "d.-" _
                                                                                                         & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlComplemento.Value = locQtDiasFerias & " Dias"
                End If

                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).vlAuxiliar = locQtDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1235).Apontador).InHabilitadoMovto.Value = "S"
            End If

        End If

        '----Ferias Interr c/Ret Automático
        arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).qtIntegral = locQtDiasFerias

        ' This and the remaining blocks run for every calculation type. With the automatic-return
        ' interruption flag non-zero, the monthly quantity drops the unpaid balance days: 30
        ' conceded and 10 nrDiasSaldoSemRemuner give 20. The label and vlAuxiliar below still show
        ' all 30 conceded days.
        If Not GlfinInterrupcaoFeriascomRetornoAutomatico = 0 Then
            arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value - snpWorkFerias("nrDiasSaldoSemRemuner").Value
        Else
            ' Without that flag, the monthly quantity is the conceded days as they are.
            arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
        End If

        arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).vlMensal = 0

        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" _
                                                                                                   & Format6(snpWorkFerias("NrPeriodo").Value, "00")
        Else
            arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
        End If

        arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).InHabilitadoMovto.Value = "S"


        '----Ferias Saldo s/ Remun
        If sncFuncionario("TemFeriasInterr").Value = 1 Then
            ' Written only when TemFeriasInterr is 1. With the interruption flag active,
            ' qtIntegral is locQtDiasFerias; otherwise it is conceded plus abono days, for example
            ' 20 + 10 = 30.
            If Not GlfinInterrupcaoFeriascomRetornoAutomatico = 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).qtIntegral = locQtDiasFerias
            Else
                arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            End If

            ' QtMensal holds only the unpaid balance days.
            arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).QtMensal = snpWorkFerias("nrDiasSaldoSemRemuner").Value
            arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).vlMensal = 0
            ' Addition binds more tightly than &, so the two day counts are summed before the text
            ' is appended: 20 conceded and 10 unpaid give 30 Dias, and vlAuxiliar gets the same
            ' 30.
            arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("nrDiasSaldoSemRemuner").Value & " Dias"
            arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("nrDiasSaldoSemRemuner").Value
            arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1306).Apontador).InHabilitadoMovto.Value = "S"
        End If

        '----Terço de Ferias
        If Not (snpWorkFerias("inPgtoFerias").Value = "N" And snpWorkFerias("VlPercTercoFerias").Value = 0) Then
            ' Skipped only when inPgtoFerias is N and VlPercTercoFerias is 0 together; a flag
            ' other than N or a non-zero percentage keeps it. qtIntegral is fixed at 100, and
            ' QtMensal carries the percentage field.
            arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).qtIntegral = 100.0#
            arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).QtMensal = snpWorkFerias("VlPercTercoFerias").Value
            arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).vlMensal = 0

            If locFerias2p = True Then
                ' Percentage labels use one decimal with the period suffix and two decimals
                ' without it: 33.33 gives 33.3%-02 or 33.33 %.
                arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).QtMensal, "00.0") & "%-" _
                                                                                                    & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).QtMensal, "00.00") & " %"
            End If

            ' vlAuxiliar repeats the percentage rather than a day count.
            arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).InHabilitadoMovto.Value = "S"
        End If

        '----Abono
        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).qtIntegral = locQtDiasFerias
        ' The abono entry is written for every calculation type. qtIntegral carries
        ' locQtDiasFerias, while QtMensal, the label and vlAuxiliar use the abono days, so a
        ' record with no abono reads 0 Dias.
        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).vlMensal = 0

        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" _
                                                                                          & Format6(snpWorkFerias("NrPeriodo").Value, "00")
        Else
            arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
        End If

        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).vlAuxiliar = snpWorkFerias("NrDiasAbonoConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).InHabilitadoMovto.Value = "S"

        ' Gate for the abono third, built like the vacation third but on inPgtoAbono and
        ' vlPercTercoAbono.
        If Not (snpWorkFerias("inPgtoAbono").Value = "N" And snpWorkFerias("vlPercTercoAbono").Value = 0) Then
            '----Terço de Abono
            arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).qtIntegral = 100.0#
            ' Same 100-base and percentage layout as the vacation third, with the same one- or
            ' two-decimal labels.
            arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).QtMensal = snpWorkFerias("vlPercTercoAbono").Value
            arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).QtMensal, "00.0") _
                                                                                                   & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).QtMensal, "00.00") _
                                                                                                   & " %"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1080).Apontador).InHabilitadoMovto.Value = "S"
        End If

        'Media de Ferias e Abono
        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).qtIntegral = locQtDiasFerias
        ' The monthly quantity is conceded plus abono days, for example 20 + 10 = 30; the label
        ' and vlAuxiliar take that sum from QtMensal.
        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).vlMensal = 0

        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal & "d.-" _
                                                                                          & Format6(snpWorkFerias("NrPeriodo").Value, "00")
        Else
            arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal & " Dias"
        End If

        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).InHabilitadoMovto.Value = "S"

        ' The average third is gated by inPgtoFerias and VlPercTercoFerias, but its percentage
        ' comes from vlPercTercoMedia. The monthly average third further down uses
        ' inPgtoMediaFerias and vlPercTercoMedia for both.
        If Not (snpWorkFerias("inPgtoFerias").Value = "N" And snpWorkFerias("VlPercTercoFerias").Value = 0) Then
            '----Terço de Media
            arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).qtIntegral = 100.0#
            arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).QtMensal = snpWorkFerias("vlPercTercoMedia").Value
            arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).QtMensal, "00.0") _
                                                                                                       & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).QtMensal, "00.00") _
                                                                                                       & " %"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1082).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' Mensal de Ferias requires inPgtoFerias to be exactly S, a narrower condition than the
        ' not-N-and-zero gate used for the third entries.
        If snpWorkFerias("inPgtoFerias").Value = "S" Then

            If GlfinInterrupcaoFeriascomRetornoAutomatico <> 0 Then
                '----Mensal de Ferias
                arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value - snpWorkFerias("nrDiasSaldoSemRemuner").Value
                ' With the interruption flag set, both quantities drop the unpaid balance days,
                ' for example 30 - 10 = 20. The label and vlAuxiliar below still use the full
                ' conceded count.
                arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value - snpWorkFerias("nrDiasSaldoSemRemuner").Value
            Else
                '----Mensal de Ferias
                arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            End If

            arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" _
                                                                                                    & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' The monthly vacation third uses the same gate and percentage field as the Terço de
        ' Ferias entry.
        If Not (snpWorkFerias("inPgtoFerias").Value = "N" And snpWorkFerias("VlPercTercoFerias").Value = 0) Then
            '----Terco Mensal de Ferias
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).qtIntegral = 100.0#
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal = snpWorkFerias("VlPercTercoFerias").Value
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal, "00.0") _
                                                                                                          & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal, "00.00") _
                                                                                                          & " %"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' Mensal de Abono likewise requires inPgtoAbono to be S; its quantities, label and
        ' auxiliary value are all the abono days.
        If snpWorkFerias("inPgtoAbono").Value = "S" Then
            '----Mensal de Abono
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).qtIntegral = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" _
                                                                                                   & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlAuxiliar = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' The monthly abono third shares the abono third's gate and percentage.
        If Not (snpWorkFerias("inPgtoAbono").Value = "N" And snpWorkFerias("vlPercTercoAbono").Value = 0) Then
            '----Terço Mensal de Abono
            arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).qtIntegral = 100.0#
            arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).QtMensal = snpWorkFerias("vlPercTercoAbono").Value
            arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).QtMensal, "00.0") _
                                                                                                         & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).QtMensal, "00.00") _
                                                                                                         & " %"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).InHabilitadoMovto.Value = "S"
        End If

        If snpWorkFerias("inPgtoMediaFerias").Value = "S" Then
            ' Abono days are added only when inPgtoMediaAbono compares equal to True. With 20
            ' conceded and 10 abono days the quantity is 30; otherwise it is 20.
            If snpWorkFerias("inPgtoMediaAbono").Value = True Then
                '----Mensal de media de Ferias e Abono
                arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            Else
                arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
            End If

            ' QtMensal copies qtIntegral, so both quantities, the label and vlAuxiliar carry the
            ' same count.
            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal & "d.-" _
                                                                                                    & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal & " Dias"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).InHabilitadoMovto.Value = "S"
        End If


        ' Gate on the average-payment flag and vlPercTercoMedia; the entry is dropped only when
        ' the flag is N and the percentage is 0.
        If Not (snpWorkFerias("inPgtoMediaFerias").Value = "N" And snpWorkFerias("vlPercTercoMedia").Value = 0) Then
            '----Terco media Mensal de Ferias e Abono
            arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).qtIntegral = 100.0#
            arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal = snpWorkFerias("vlPercTercoMedia").Value
            arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal, "00.0") _
                                                                                                             & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal, "00.00") _
                                                                                                             & " %"
            End If

            arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).InHabilitadoMovto.Value = "S"
        End If

        '----Provisionamento de Ferias - Saldo de ferias Vencidas
        arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
        ' Entry 1089 is a ValorFicha source earlier in this routine, and its fields are reset here
        ' after those calls. The order of this block relative to them therefore fixes the state
        ' 1089 is in when each call runs.
        arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).vlMensal = 0

        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" _
                                                                                                    & Format6(snpWorkFerias("NrPeriodo").Value, "00")
        Else
            arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
        End If

        arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).InHabilitadoMovto.Value = "S"
        ' 1206 is filled when the calendar slot has a positive nrDias_1 or the concession type is
        ' A, F or I; otherwise it is left untouched.
        If MatrizInstalacaoCalendario(modESCALA.i).nrDias_1 > 0 Or snpWorkFerias("InTipoConcessao").Value = "A" Or snpWorkFerias("InTipoConcessao").Value = "F" _
        Or snpWorkFerias("InTipoConcessao").Value = "I" Then

            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value

            ' A concession that started in an earlier month and ends in or after the calculation
            ' month gets the calendar day count for its monthly quantity.
            If Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm") >= Format6(glcDataCalculo, "yyyy/mm") And Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") Then
                arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1

                ' With an interruption date, locDiasFerias_2Mes(2) becomes the day of the month
                ' before that date: an interruption on the 11th gives 10, one on the 1st gives the
                ' last day of the previous month. Without an interruption date it falls back to
                ' nrDias_1.
                If IsDate6(snpWorkFerias("DtInterrupcao").Value) Then
                    locDiasFerias_2Mes(2) = Day(VB6VariantMethods.DateAdd6("d", -1, snpWorkFerias("DtInterrupcao").Value))
                Else
                    locDiasFerias_2Mes(2) = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1
                End If
            Else
                ' Outside that spanning case, GlcTipoCalculo 1 or concession type R take the
                ' conceded days.
                If GlcTipoCalculo = 1 Or snpWorkFerias("InTipoConcessao").Value = "R" Then
                    arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                Else
                    ' The earlier test failed, so the terms that can fire here are GlcTipoCalculo
                    ' 3 with inPgtoSalarioMesFerias N, or concession type I; both use the conceded
                    ' days.
                    If GlcTipoCalculo = 1 Or (GlcTipoCalculo = 3 And snpWorkFerias("inPgtoSalarioMesFerias").Value = "N") _
                    Or snpWorkFerias("InTipoConcessao").Value = "R" Or snpWorkFerias("InTipoConcessao").Value = "I" Then
                        arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    Else
                        ' When the concession starts in or after the calculation month, the
                        ' calendar day count is used. In every other case QtMensal is not assigned
                        ' here and keeps whatever value the entry already held.
                        If Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") >= Format6(glcDataCalculo, "yyyy/mm") Then
                            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1
                        End If
                    End If
                End If
            End If
            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).vlMensal = 0

            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal & "d.-" _
                                                                                                          & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal & " Dias"
            End If

            ' vlAuxiliar is always the calendar day count, whichever branch chose QtMensal, so
            ' label and auxiliary value can differ: 20 conceded days in a 30-day slot give a label
            ' of 20 Dias and a vlAuxiliar of 30.
            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).vlAuxiliar = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1
            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).InHabilitadoMovto.Value = "S"
            ' 1206 is the only entry in this routine whose inHabilitadoProcesso is set, and it is
            ' set to N.
            arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).inHabilitadoProcesso.Value = "N"
        End If

        '----Provisionamento de Ferias - Saldo de ferias Vencidas - Mensal(Provisão)
        arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
        ' 1256 is reset unconditionally with the conceded days; like 1089, it is a ValorFicha
        ' source earlier in the routine.
        arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value

        arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlMensal = 0

        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" _
                                                                                                       & Format6(snpWorkFerias("NrPeriodo").Value, "00")
        Else
            arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
        End If

        arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).InHabilitadoMovto.Value = "S"

        '----Surgimento de Ferias - Saldo de ferias no Períodos
        arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
        ' QtMensal, the label and vlAuxiliar all use nrDias_1 from the calendar slot, while
        ' qtIntegral keeps the conceded days.
        arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).QtMensal = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1
        arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).vlMensal = 0

        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).vlComplemento.Value = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1 & "d.-" _
                                                                                                       & Format6(snpWorkFerias("NrPeriodo").Value, "00")
        Else
            arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).vlComplemento.Value = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1 & " Dias"
        End If

        arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).vlAuxiliar = MatrizInstalacaoCalendario(modESCALA.i).nrDias_1
        arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1257).Apontador).InHabilitadoMovto.Value = "S"
        ' glbParametro is shared and keeps this result after the routine ends: vacation days less
        ' days lost to absence and to leave, for example 30 - 2 - 3 = 25. No lower bound is
        ' applied, so losses above locQtDiasFerias give a negative number. The same figure fills
        ' all four quantity and value fields of 1020.
        glbParametro = locQtDiasFerias - snpWorkCalculo("nrDiasPerdeAusencia").Value - snpWorkCalculo("nrDiasPerdeAfastamento").Value
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).qtIntegral = glbParametro
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).QtMensal = glbParametro
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlIntegral = glbParametro
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlMensal = glbParametro
        ' The label takes NrPeriodo from snpWorkCalculo, not from snpWorkFerias as the other
        ' labels do.
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlComplemento.Value = "Nro. " & snpWorkCalculo("NrPeriodo").Value
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).InHabilitadoMovto.Value = "S"

        ' 1368 is left alone when its InHabilitadoMovto already reads F or I. Otherwise it is
        ' filled only when IN_PAGAADIANTAMENTOLIQUIDO, passed through TrataNulo with V, equals 1
        ' and GlcTipoCalculo is 9, 11 or 3.
        If Not (arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "F" Or arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "I") Then

            If TrataNulo(snpWorkFerias("IN_PAGAADIANTAMENTOLIQUIDO").Value, "V") = 1 And (GlcTipoCalculo = 9 Or GlcTipoCalculo = 11 Or GlcTipoCalculo = 3) Then
                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).qtIntegral = locQtDiasFerias

                If GlcTipoCalculo = 9 Then
                    ' For GlcTipoCalculo 9 the conceded days are added to the existing QtMensal,
                    ' so repeated runs accumulate: 10 already present plus 20 gives 30. Types 11
                    ' and 3 overwrite it.
                    arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).QtMensal += snpWorkFerias("NrDiasFeriasConcedidas").Value
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                End If

                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlMensal = 0
                ' The label always uses the plain Dias form here, whatever locFerias2p holds.
                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).QtMensal & " Dias"

                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlAuxiliar = 0
                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "S"

            End If
        End If

        '   Salario mes ferias       E           Tem Fer Aberta
        If GlcTipoCalculo = 3 And locQtDiasFerias = 0 And snpWorkFerias("inPgtoFerias").Value <> "S" And snpWorkFerias("inPgtoAbono").Value = "S" Then
            ' This last block overrides values set above, so it must stay after them. It applies
            ' for GlcTipoCalculo 3 when locQtDiasFerias is 0, vacation payment is not S and abono
            ' payment is S. Entries 1077, 1079, 1228, 1230 and 1231 take the entitlement days as
            ' integral quantity, and 1228, 1230 and 1231 take the abono days as monthly quantity.
            arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value
            arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value
            arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value
            arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value
            arrayVerbaFicha(arrayVerbaApontador(1230).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value
            arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value

            ' Only the labels of 1231 and 1256 are rewritten to the abono days. Their vlAuxiliar
            ' values, and the labels of the other overridden entries, keep whatever was set above.
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" _
                                                                                                     & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" _
                                                                                                  & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            Else
                arrayVerbaFicha(arrayVerbaApontador(1231).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
                arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
            End If
        End If

    End Sub


End Module
