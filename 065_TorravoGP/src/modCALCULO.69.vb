' FeriasPeriodoFechado fills the férias entries of arrayVerbaFicha for the period held in
' snpWorkFerias, finding each entry through arrayVerbaApontador by its numeric code. It first
' works out a day count and two flags. Then, depending on GlcTipoCalculo, it either gets amounts
' through ValorFicha and moves them from vlMensal into vlIntegral, or only stages day counts with
' zero amounts. The remaining entries get quantities, a display text in vlComplemento and "S" in
' inGravaFicha and InHabilitadoMovto. It reads shared state (GlcTipoCalculo, glcDataCalculo,
' locFerias2p, locinPgtoDifFerias, locNrDiasBaseVlrDia) and writes i, glbParametro and
' locDiasFerias_2Mes; later blocks read what earlier blocks wrote, so block order matters.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports GP
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Module modCALCULO

    ''' <summary>
    ''' Takes no arguments and returns nothing; all its effect is on shared state. It reads
    ''' snpWorkFerias, snpWorkCalculo, sncInstalacaoFerias and sncFuncionario field by field without
    ''' null checks, apart from inTipoPeriodoAuxTemp and DtInterrupcao, so those records must
    ''' already be positioned on the current employee and period before the call.
    ''' </summary>
    Public Sub FeriasPeriodoFechado()

        ' Day base used by most qtIntegral fields and by the ValorFicha-valued entries; it is also
        ' the starting figure for glbParametro at the end.
        Dim locDiasFerias As Double
        ' Used as a flag although declared Short: assigning True stores -1. It is only ever
        ' compared with False (0), so any nonzero value selects the alternate codes passed to
        ' ValorFicha.
        Dim locTIPO_PERIODO_FERIAS As Short

        ' The flag is raised only when GlcTipoCalculo is 9, InTipoConcessao is not "R" and
        ' inTipoPeriodoAuxTemp is non-null and equal to "A". The null test sits in this outer If
        ' and the comparison with "A" in the inner one, because VB's And evaluates both operands
        ' and would otherwise compare a null value.
        If (GlcTipoCalculo = 9 And snpWorkFerias("InTipoConcessao").Value <> "R") And (Not IsNull(snpWorkFerias("inTipoPeriodoAuxTemp").Value)) Then
            If snpWorkFerias("inTipoPeriodoAuxTemp").Value = "A" Then
                locTIPO_PERIODO_FERIAS = True
            End If
        End If

        ' Example: NrDiasFeriasDireito 40 with NrDiasFeriasConcedidas 30 gives 30. Direito 30 is
        ' not above 30, so it gives 30 from direito itself. Direito 20 gives 20.
        If snpWorkCalculo("NrDiasFeriasDireito").Value > 30 Then
            locDiasFerias = snpWorkFerias("NrDiasFeriasConcedidas").Value
        Else
            locDiasFerias = snpWorkCalculo("NrDiasFeriasDireito").Value
        End If

        ' i selects the row of MatrizInstalacaoCalendario whose nrDias_1 is read throughout the
        ' rest of the method. It is set once here and not reassigned in this method.
        i = Calendario_Index(5, 0, 0, 0, "")
        ' Any inPgtoFerias other than "S", including "N" and any unexpected letter, zeroes both
        ' hour fields of that calendar row before later code reads the row.
        If snpWorkFerias("inPgtoFerias").Value <> "S" Then
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0
        End If

        ' Assigned only when locFeriasComRescisao is true. Otherwise it keeps its initial 0 and
        ' counts as False in the branch test below. When set True it holds -1.
        Dim locTipoPgtoDiferencaFerias As Short
        ' With locFeriasComRescisao true, this flag follows sncInstalacaoFerias
        ' inPgtoDiferencaFerias: "S" sets it and anything else clears it.
        If locFeriasComRescisao Then
            If sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" Then
                locTipoPgtoDiferencaFerias = True
            Else
                locTipoPgtoDiferencaFerias = False
            End If
        End If

        ' Outer gate: GlcTipoCalculo 1, 9 or 11, or 10 together with GlcOpcaoCalculo 2. For any
        ' other combination this method does not touch entries 1232, 1265, 1168 or 1262 at all. It
        ' reaches 1228 only through the type-3 block at the end, and 1073 and 1229 only through
        ' the fallback below.
        If (GlcTipoCalculo = 1) _
          Or (GlcTipoCalculo = 9) _
          Or (GlcTipoCalculo = 11) _
          Or ((GlcTipoCalculo = 10) And (GlcOpcaoCalculo = 2)) Then

            ' Worked cases. Type 1 with locTipoPgtoDiferencaFerias False takes the first branch.
            ' Type 10 can never take it, because the first part excludes 10 and the second needs
            ' 9, so option 2 always goes to Else. The second alternative covers type 9 with
            ' TemMovcontrato 1, where the calculation month is after the start month and equals
            ' the end month as "YYYYMM" strings, e.g. "202404" > "202403" and = "202404".
            If ((GlcTipoCalculo = 1 Or sncInstalacaoFerias("inPgtoDiferencaFerias").Value <> "S" Or snpWorkFerias("InTipoConcessao").Value = "R") And Not locTipoPgtoDiferencaFerias And Not (GlcTipoCalculo = 10)) _
            Or (GlcTipoCalculo = 9 And sncFuncionario("TemMovcontrato").Value = 1 And Format6(glcDataCalculo, "YYYYMM", 0, 0) > Format6(snpWorkFerias("dtInicioConcessao").Value, "YYYYMM", 0, 0) And Format6(glcDataCalculo, "YYYYMM", 0, 0) = Format6(snpWorkFerias("dtFimConcessao").Value, "YYYYMM", 0, 0)) Then
                ' Each ValorFicha-valued entry follows the same steps. Set the quantities. Call
                ' ValorFicha with the entry's own code as the second code argument. Copy whatever
                ' vlMensal then holds into vlIntegral and clear vlMensal, so the amount ends up in
                ' vlIntegral only.
                arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).qtIntegral = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).QtMensal = locDiasFerias
                If locTIPO_PERIODO_FERIAS = False Then
                    ' The first code argument switches between 1229 and 1231 on
                    ' locTIPO_PERIODO_FERIAS. The date argument is the first day of the concessão
                    ' start month: a start on 17/03/yyyy becomes "01/03/yyyy".
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1229, 1228, 0)
                Else
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1231, 1228, 0)
                End If
                ' This copy must come after the ValorFicha call. The fallback block further down
                ' tests this vlIntegral to decide whether 1229 has to be staged.
                arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).vlMensal = 0
                ' Text choice: with locFerias2p, 30 days in period 2 become "30d.-02" under the
                ' "00" format; otherwise "30 Dias". vlAuxiliar keeps the numeric day count next to
                ' the text.
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).vlComplemento.Value = locDiasFerias & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).vlComplemento.Value = locDiasFerias & " Dias"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).vlAuxiliar = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).InHabilitadoMovto.Value = "S"


                ' 1232 repeats the 1228 steps with its own code pair, 1233 or 1235. The fallback
                ' block later tests its vlIntegral in the same way.
                arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).qtIntegral = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).QtMensal = locDiasFerias
                If locTIPO_PERIODO_FERIAS = False Then
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1233, 1232, 0)
                Else
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1235, 1232, 0)
                End If
                arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).vlMensal = 0
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).vlComplemento.Value = locDiasFerias & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).vlComplemento.Value = locDiasFerias & " Dias"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).vlAuxiliar = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).InHabilitadoMovto.Value = "S"

                ' Entries 1073 and 1265 take NrDiasFeriasConcedidas instead of locDiasFerias.
                ' vlIntegral is zeroed first and then replaced by the vlMensal left after
                ' ValorFicha.
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlIntegral = 0
                If locTIPO_PERIODO_FERIAS = False Then
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1072, 1073, 0)
                Else
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1089, 1073, 0)
                End If
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlMensal = 0
                If locFerias2p = False Then
                    arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlComplemento.Value = (snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias")
                End If
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).InHabilitadoMovto.Value = "S"

                ' 1265 is valued from the 1254 or 1256 code pair under the same
                ' locTIPO_PERIODO_FERIAS switch.
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlIntegral = 0
                If locTIPO_PERIODO_FERIAS = False Then
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1254, 1265, 0)
                Else
                    ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1256, 1265, 0)
                End If
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlMensal = 0
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlComplemento.Value = (snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias")
                End If
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).InHabilitadoMovto.Value = "S"

            Else

                ' This branch makes no ValorFicha call for 1229 and 1233. It stages qtIntegral
                ' from locNrDiasBaseVlrDia and QtMensal from locDiasFerias, and leaves both
                ' amounts at zero.
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).QtMensal = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlMensal = 0
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlComplemento.Value = locDiasFerias & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlComplemento.Value = locDiasFerias & " Dias"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlAuxiliar = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).InHabilitadoMovto.Value = "S"

                ' Same staging for 1233 as for 1229, with identical quantities and text.
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).QtMensal = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlMensal = 0
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlComplemento.Value = locDiasFerias & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlComplemento.Value = locDiasFerias & " Dias"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlAuxiliar = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).InHabilitadoMovto.Value = "S"


                ' 1073 is still valued in this branch. The test below decides which month
                ' ValorFicha is asked for.
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlIntegral = 0

                ' Month() compares month numbers only, so a calculation in March matches a
                ' concessão starting in March of any year. "P" in locinPgtoDifFerias forces this
                ' path regardless of the month.
                If (locinPgtoDifFerias = "P" Or Month(glcDataCalculo) = Month(snpWorkFerias("dtInicioConcessao").Value)) Then

                    If locTIPO_PERIODO_FERIAS = False Then
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1072, 1073, 0)
                    Else
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1089, 1073, 0)
                    End If

                    ' Same move as elsewhere: the amount ends in vlIntegral and vlMensal is
                    ' cleared.
                    arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlMensal = 0
                Else
                    'se estiver com o mês de Pgto Diferenca Férias diferente da concessão,
                    'efetua o resarcimento de férias apenas
                    If locTIPO_PERIODO_FERIAS = False Then
                        ' Here ValorFicha receives 9 and 1 in place of 3 and sqhabilitacaoficha,
                        ' plus a date one month before glcDataCalculo: 15/05 becomes 15/04. The
                        ' result is moved to vlIntegral just as in the other path.
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1072, 1073, 0)
                    Else
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1089, 1073, 0)
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlMensal = 0
                End If
                ' The markers are set after either path, so 1073 is marked whichever month rule
                ' applied.
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).InHabilitadoMovto.Value = "S"

                'Proporcionais
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).qtIntegral = 0
                ' 1265 is cleared to zero quantities before being valued under the same month rule
                ' as 1073.
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlIntegral = 0

                If (locinPgtoDifFerias = "P" Or Month(glcDataCalculo) = Month(snpWorkFerias("dtInicioConcessao").Value)) Then

                    If locTIPO_PERIODO_FERIAS = False Then
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1254, 1265, 0)
                    Else
                        ValorFicha("VM", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 1256, 1265, 0)
                    End If

                    ' Moves the amount from vlMensal into vlIntegral, as for 1073.
                    arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlMensal = 0
                Else
                    'se estiver com o mês de Pgto Diferenca Férias diferente da concessão,
                    'efetua o resarcimento de férias apenas
                    If locTIPO_PERIODO_FERIAS = False Then
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1254, 1265, 0)
                    Else
                        ValorFicha("VM", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1256, 1265, 0)
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlMensal = 0
                End If
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).InHabilitadoMovto.Value = "S"

            End If

            ' Runs for types 9 and 11, and for 10 with option 2, but only when InTipoConcessao is
            ' not "R"; type 1 is excluded explicitly. It stages day counts with zero amounts for
            ' 1168 and, up to the concessão start month, for 1262.
            If Not (GlcTipoCalculo = 1 Or snpWorkFerias("InTipoConcessao").Value = "R") Then

                arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                ' The "yyyy/mm" strings sort chronologically, e.g. "2024/05" > "2024/04". If the
                ' calculation month is later than the start month, or locinPgtoDifFerias is "P",
                ' QtMensal takes the calendar row's nrDias_1. Otherwise it takes the full
                ' NrDiasFeriasConcedidas.
                If locinPgtoDifFerias = "P" Or Format6(glcDataCalculo, "yyyy/mm", 0, 0) > Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) Then
                    arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).QtMensal = MatrizInstalacaoCalendario(i).nrDias_1
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                End If
                arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).vlMensal = 0
                If locFerias2p = True Then
                    ' The text and vlAuxiliar reuse the QtMensal just chosen, so 1168 shows the
                    ' calendar day count whenever that path was taken.
                    arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).QtMensal & " Dias"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1168).Apontador).InHabilitadoMovto.Value = "S"


                ' 1262 is filled only when the calculation month is not later than the start
                ' month. Without "P", this is exactly the case where 1168 used the full
                ' concedidas.
                If Format6(glcDataCalculo, "yyyy/mm", 0, 0) <= Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) Then

                    arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).vlMensal = 0
                    If locFerias2p = True Then
                        arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).QtMensal & " Dias"
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1262).Apontador).InHabilitadoMovto.Value = "S"
                End If

            End If

        End If

        ' Applies to GlcTipoCalculo below 9 or equal to 10. It tests the vlIntegral of 1228 and
        ' 1232: as set above for type 1, or as left from before this call when the block above did
        ' not run. It stages 1229 or 1233 only when that amount is zero or negative.
        If GlcTipoCalculo < 9 Or GlcTipoCalculo = 10 Then

            ' Example: ValorFicha leaves 0 for 1228, so 1229 gets qtIntegral locNrDiasBaseVlrDia
            ' and QtMensal locDiasFerias with zero amounts. A positive amount leaves 1229
            ' untouched here.
            If arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).vlIntegral <= 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).QtMensal = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlMensal = 0
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlComplemento.Value = locDiasFerias & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlComplemento.Value = locDiasFerias & " Dias"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlAuxiliar = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).InHabilitadoMovto.Value = "S"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1232).Apontador).vlIntegral <= 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).QtMensal = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlMensal = 0
                If locFerias2p = True Then
                    arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlComplemento.Value = locDiasFerias & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlComplemento.Value = locDiasFerias & " Dias"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).vlAuxiliar = locDiasFerias
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1233).Apontador).InHabilitadoMovto.Value = "S"
            End If

        End If

        'Quando o fim da concessão é em mês diferente do início do calculo, gerar integral as férias, pois será ajustado no final do calculo.
        arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral = locDiasFerias
        ' With GlfinInterrupcaoFeriascomRetornoAutomatico set, the saldo days are taken out: 30
        ' concedidas with 10 nrDiasSaldoSemRemuner give QtMensal 20. qtIntegral stays
        ' locDiasFerias, and the text and vlAuxiliar keep the full concedidas count.
        If GlfinInterrupcaoFeriascomRetornoAutomatico Then
            arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value - snpWorkFerias("nrDiasSaldoSemRemuner").Value '10/08/2011 - destacar dias de férias interrompidas
        Else
            arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
        End If
        arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).vlMensal = 0
        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
        Else
            arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
        End If
        arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).InHabilitadoMovto.Value = "S"

        ' Runs only when sncFuncionario TemFeriasInterr is exactly 1.
        If sncFuncionario("TemFeriasInterr").Value = 1 Then
            ' qtIntegral starts as concedidas plus abono days.
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            '10/08/2011 - destacar dias de férias interrompidas
            'Ajustes quando o fim da concessão eh em mês diferente do início do calculo, sera feito apenas no final dos cálculos.
            If Not GlfinInterrupcaoFeriascomRetornoAutomatico Then
                ' A zero sum falls back to 1060's qtIntegral, which is locDiasFerias set just
                ' above, so this block must stay after 1060. Otherwise the saldo is added: 20
                ' concedidas + 0 abono + 10 saldo gives 30.
                If arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).qtIntegral = 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).qtIntegral += snpWorkFerias("nrDiasSaldoSemRemuner").Value
                End If
            End If

            ' QtMensal holds only the nrDiasSaldoSemRemuner days. The text and vlAuxiliar show
            ' concedidas plus saldo, so 20 and 10 display "30 Dias".
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).QtMensal = snpWorkFerias("nrDiasSaldoSemRemuner").Value
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).vlComplemento.Value = (snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("nrDiasSaldoSemRemuner").Value) & " Dias"
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("nrDiasSaldoSemRemuner").Value
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1227).Apontador).InHabilitadoMovto.Value = "S"

        End If
        ' Skipped only when inPgtoFerias is "N" and VlPercTercoFerias is 0 together. A flag other
        ' than "N" or a nonzero percentage is enough to fill it.
        If Not (snpWorkFerias("inPgtoFerias").Value = "N" And snpWorkFerias("VlPercTercoFerias").Value = 0) Then
            ' qtIntegral holds 100 as the base and QtMensal the percentage from snpWorkFerias;
            ' both amounts start at zero.
            arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).qtIntegral = 100
            arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).QtMensal = snpWorkFerias("VlPercTercoFerias").Value
            arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).vlMensal = 0
            If locFerias2p = True Then
                ' Text formats: 50 in period 1 shows "50.0%-01" under "00.0", otherwise "50.00 %"
                ' under "00.00".
                arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).QtMensal, "00.0", 0, 0) & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).QtMensal, "00.00", 0, 0) & " %"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).InHabilitadoMovto.Value = "S"

        End If

        ' 1062 is filled unconditionally, even with zero abono days: qtIntegral from
        ' locDiasFerias, QtMensal from NrDiasAbonoConcedidas.
        arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).qtIntegral = locDiasFerias
        arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).vlMensal = 0
        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
        Else
            arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
        End If
        arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).vlAuxiliar = snpWorkFerias("NrDiasAbonoConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).InHabilitadoMovto.Value = "S"

        ' Same skip rule and layout as 1061, using inPgtoAbono and vlPercTercoAbono.
        If Not (snpWorkFerias("inPgtoAbono").Value = "N" And snpWorkFerias("vlPercTercoAbono").Value = 0) Then
            arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).qtIntegral = 100
            arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).QtMensal = snpWorkFerias("vlPercTercoAbono").Value
            arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).QtMensal, "00.0", 0, 0) & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).QtMensal, "00.00", 0, 0) & " %"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1063).Apontador).InHabilitadoMovto.Value = "S"
        End If

        arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).qtIntegral = locDiasFerias
        ' inTransitarIntegMesInicio picks the date window for the interruption test:
        ' dtInicioAux/dtFimAux when truthy, the concessão dates otherwise. Under Option Strict Off
        ' the field value is used directly as the Boolean condition.
        If snpWorkFerias("inTransitarIntegMesInicio").Value Then
            ' Counts saldo instead of abono only when DtInterrupcao is a date inside the window,
            ' bounds included, and concedidas is below locDiasFerias. Example: 20 < 30 with saldo
            ' 10 gives 30. AndAlso stops at the first failed test, so a non-date DtInterrupcao is
            ' never compared.
            If IsDate6(snpWorkFerias("DtInterrupcao").Value) _
            AndAlso snpWorkFerias("DtInterrupcao").Value >= snpWorkFerias("dtInicioAux").Value _
            AndAlso snpWorkFerias("DtInterrupcao").Value <= snpWorkFerias("dtFimAux").Value _
            AndAlso snpWorkFerias("NrDiasFeriasConcedidas").Value < locDiasFerias Then
                arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("nrDiasSaldoSemRemuner").Value
            Else
                arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            End If
        ElseIf IsDate6(snpWorkFerias("DtInterrupcao").Value) _
        AndAlso snpWorkFerias("DtInterrupcao").Value >= snpWorkFerias("dtInicioConcessao").Value _
        AndAlso snpWorkFerias("DtInterrupcao").Value <= snpWorkFerias("dtFimConcessao").Value _
        AndAlso snpWorkFerias("NrDiasFeriasConcedidas").Value < locDiasFerias Then
            arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("nrDiasSaldoSemRemuner").Value
        Else
            ' Default case: concedidas plus abono, e.g. 30 + 0 = 30 or 20 + 10 = 30.
            arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
        End If

        ' The text and vlAuxiliar reuse whichever QtMensal was chosen above.
        arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).vlMensal = 0
        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
        Else
            arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal & " Dias"
        End If
        arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).InHabilitadoMovto.Value = "S"


        ' Same skip rule as 1061, using inPgtoMediaFerias and vlPercTercoMedia.
        If Not (snpWorkFerias("inPgtoMediaFerias").Value = "N" And snpWorkFerias("vlPercTercoMedia").Value = 0) Then
            arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).qtIntegral = 100
            arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).QtMensal = snpWorkFerias("vlPercTercoMedia").Value
            arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).QtMensal, "00.0", 0, 0) & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).QtMensal, "00.00", 0, 0) & " %"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1065).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' 1066 is filled only when inPgtoFerias is exactly "S".
        If snpWorkFerias("inPgtoFerias").Value = "S" Then
            'Ajustes quando o fim da concessão eh em mês diferente do início do calculo, sera feito apenas no final dos calculos.
            If GlfinInterrupcaoFeriascomRetornoAutomatico Then
                ' With automatic return, both quantities drop the saldo days, e.g. 30 - 10 = 20.
                ' The text and vlAuxiliar still show the full concedidas.
                arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value - snpWorkFerias("nrDiasSaldoSemRemuner").Value
                arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value - snpWorkFerias("nrDiasSaldoSemRemuner").Value
            Else
                arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            End If
            arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' 1067 receives exactly the same values as 1061, under the same condition.
        If Not (snpWorkFerias("inPgtoFerias").Value = "N" And snpWorkFerias("VlPercTercoFerias").Value = 0) Then
            arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).qtIntegral = 100
            arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal = snpWorkFerias("VlPercTercoFerias").Value
            arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal, "00.0", 0, 0) & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal, "00.00", 0, 0) & " %"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' Filled only when inPgtoAbono is exactly "S"; both quantities are the abono days.
        If snpWorkFerias("inPgtoAbono").Value = "S" Then
            arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).qtIntegral = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlAuxiliar = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).InHabilitadoMovto.Value = "S"
        End If


        ' 1069 mirrors 1063: same condition and same values.
        If Not (snpWorkFerias("inPgtoAbono").Value = "N" And snpWorkFerias("vlPercTercoAbono").Value = 0) Then
            arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).qtIntegral = 100
            arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).QtMensal = snpWorkFerias("vlPercTercoAbono").Value
            arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).QtMensal, "00.0", 0, 0) & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).QtMensal, "00.00", 0, 0) & " %"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).InHabilitadoMovto.Value = "S"
        End If


        ' Filled only when inPgtoMediaFerias is "S". If inPgtoMediaAbono compares equal to True,
        ' the abono days are added, e.g. 20 + 10 = 30. QtMensal then copies qtIntegral.
        If snpWorkFerias("inPgtoMediaFerias").Value = "S" Then
            If snpWorkFerias("inPgtoMediaAbono").Value = True Then
                arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            Else
                arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
            End If
            arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal & " Dias"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' 1071 mirrors 1065: same condition and same values.
        If Not (snpWorkFerias("inPgtoMediaFerias").Value = "N" And snpWorkFerias("vlPercTercoMedia").Value = 0) Then
            arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).qtIntegral = 100
            arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal = snpWorkFerias("vlPercTercoMedia").Value
            arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlMensal = 0
            If locFerias2p = True Then
                arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal, "00.0", 0, 0) & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal, "00.00", 0, 0) & " %"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' 1072 is filled unconditionally with the concedidas days and zero amounts.
        arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).vlMensal = 0
        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
        Else
            arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
        End If
        arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).InHabilitadoMovto.Value = "S"


        ' 1207 is filled when the calendar row has at least one day, or when InTipoConcessao is
        ' "A", "F" or "I". For any other type with zero nrDias_1, 1207 is left untouched.
        If MatrizInstalacaoCalendario(i).nrDias_1 > 0 Or snpWorkFerias("InTipoConcessao").Value = "A" Or snpWorkFerias("InTipoConcessao").Value = "F" Or snpWorkFerias("InTipoConcessao").Value = "I" Then
            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
            'Ferias adiantadas, abonada ou cheias, então pagar os dias totais
            'Ferias 2a parcela e interrompidas, então pagar apenas os dias do mês
            If snpWorkFerias("InTipoConcessao").Value = "A" Or snpWorkFerias("InTipoConcessao").Value = "F" Then
                arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            Else
                ' For other types, when the concessão began in an earlier month and ends in this
                ' month or later, QtMensal is the calendar row's day count.
                If Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm", 0, 0) >= Format6(glcDataCalculo, "yyyy/mm", 0, 0) And Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) < Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then

                    arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).QtMensal = MatrizInstalacaoCalendario(i).nrDias_1
                    ' locDiasFerias_2Mes(1) records the day before DtInterrupcao when that is a
                    ' date, e.g. an interruption on the 11th gives 10. Otherwise it records the
                    ' same calendar count.
                    If (IsDate6(snpWorkFerias("DtInterrupcao").Value)) Then
                        locDiasFerias_2Mes(1) = Day(VB6VariantMethods.DateAdd6("d", -1, snpWorkFerias("DtInterrupcao").Value))
                    Else
                        locDiasFerias_2Mes(1) = MatrizInstalacaoCalendario(i).nrDias_1
                    End If

                Else
                    ' Otherwise the full concedidas is used for type 1, for type 3 with
                    ' inPgtoSalarioMesFerias "N", and for concessão "R" or "I".
                    If GlcTipoCalculo = 1 Or (GlcTipoCalculo = 3 And snpWorkFerias("inPgtoSalarioMesFerias").Value = "N") Or snpWorkFerias("InTipoConcessao").Value = "R" Or snpWorkFerias("InTipoConcessao").Value = "I" Then
                        arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    Else
                        ' The remaining cases take calendar days only when the start month is this
                        ' month or later. Otherwise QtMensal keeps whatever it held before this
                        ' call.
                        If Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) >= Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).QtMensal = MatrizInstalacaoCalendario(i).nrDias_1
                        End If
                    End If

                End If
            End If

            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).vlMensal = 0
            If locFerias2p = True Then
                ' The text uses qtIntegral (concedidas) while vlAuxiliar takes nrDias_1, so they
                ' can differ, e.g. "30 Dias" with vlAuxiliar 12.
                arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).qtIntegral & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).qtIntegral & " Dias"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).vlAuxiliar = MatrizInstalacaoCalendario(i).nrDias_1
            ' vlAuxiliar é uma variável utilizada para auxilio do cálculo
            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).InHabilitadoMovto.Value = "S"
            ' 1207 is the only entry in this method whose inHabilitadoProcesso is set, and it is
            ' set to "N".
            arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).inHabilitadoProcesso.Value = "N"
        End If

        ' 1254 is filled unconditionally with the concedidas days. The type-3 block at the end can
        ' replace its text.
        arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlMensal = 0
        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
        Else
            arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
        End If
        arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
        arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).InHabilitadoMovto.Value = "S"

        arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
        ' 1255 uses the calendar row's days for QtMensal. CShort turns the count into text, e.g.
        ' 12 gives "12 Dias"; it rounds fractions to the nearest value, with ties to even.
        arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).QtMensal = MatrizInstalacaoCalendario(i).nrDias_1
        arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).vlMensal = 0
        If locFerias2p = True Then
            arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).vlComplemento.Value = CShort(MatrizInstalacaoCalendario(i).nrDias_1) & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
        Else
            arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).vlComplemento.Value = CShort(MatrizInstalacaoCalendario(i).nrDias_1) & " Dias"
        End If
        arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).vlAuxiliar = MatrizInstalacaoCalendario(i).nrDias_1
        arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1255).Apontador).InHabilitadoMovto.Value = "S"

        ' glbParametro is shared and keeps this result after the method returns. Example: 30 - 2 -
        ' 3 = 25, written into all four numeric fields of 1020.
        glbParametro = locDiasFerias - snpWorkCalculo("nrDiasPerdeAusencia").Value - snpWorkCalculo("nrDiasPerdeAfastamento").Value  'desconta o número de dias de ausência e afastamento
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).qtIntegral = glbParametro
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).QtMensal = glbParametro
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlIntegral = glbParametro
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlMensal = glbParametro
        ' The period number here comes from snpWorkCalculo, not snpWorkFerias, and vlAuxiliar is
        ' zero.
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlComplemento.Value = "Nro. " & snpWorkCalculo("NrPeriodo").Value
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1020).Apontador).InHabilitadoMovto.Value = "S"

        'Alteração em 17/01/2013 - Não gera o valor de férias sem remuneração em recisão complementar (17.03874.000065/2012-33)
        'Alterado para não gerar em quitações, a partir do PSA 200885 os saldos devem ser zerados, isso é tratado no final do calculo
        If Not (arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "F" Or arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "I") _
         AndAlso TrataNulo(snpWorkFerias("IN_PAGAADIANTAMENTOLIQUIDO").Value, "V") = 1 And (GlcTipoCalculo = 9 Or GlcTipoCalculo = 11 Or GlcTipoCalculo = 3) Then

            ' Reached only when 1368's InHabilitadoMovto is neither "F" nor "I", TrataNulo of
            ' IN_PAGAADIANTAMENTOLIQUIDO with "V" equals 1, and GlcTipoCalculo is 9, 11 or 3.
            ' Setting the marker to "S" below keeps the entry eligible on later calls.
            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).qtIntegral = locDiasFerias
            ' For type 9, QtMensal accumulates across calls: 10 already stored plus 20 concedidas
            ' gives 30. Types 11 and 3 overwrite it. The text shows the resulting QtMensal.
            If GlcTipoCalculo = 9 Then
                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).QtMensal += snpWorkFerias("NrDiasFeriasConcedidas").Value
            Else
                arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            End If
            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).QtMensal & " Dias"
            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "S"
        End If

        'Alterado pois estava aberto um periodo de férias interrompidas e o dia de instalação era após o dia atual de processamento
        If GlcTipoCalculo = 3 And locDiasFerias = 0 And snpWorkFerias("inPgtoFerias").Value <> "S" And snpWorkFerias("inPgtoAbono").Value = "S" Then

            ' Runs last and overrides earlier results. For type 3 with locDiasFerias 0,
            ' inPgtoFerias not "S" and inPgtoAbono "S", it sets the qtIntegral of 1060, 1062, 1228
            ' and 1229 to NrDiasFeriasDireito. 1228 and 1229 get the abono days as QtMensal, and
            ' 1229 and 1254 show abono days as text. If this block ran earlier, the fills above
            ' would overwrite it.
            arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value

            arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value

            arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value
            arrayVerbaFicha(arrayVerbaApontador(1228).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value

            arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).qtIntegral = snpWorkCalculo("NrDiasFeriasDireito").Value
            arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            ' Text follows the same locFerias2p rule as elsewhere, with the abono count: 10 days
            ' in period 1 give "10d.-01", otherwise "10 Dias".
            If locFerias2p = True Then

                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)

                arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00", 0, 0)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1229).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
                arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasAbonoConcedidas").Value & " Dias"
            End If

        End If

    End Sub

End Module
