' Adjusts the shared calendar matrix MatrizInstalacaoCalendario and the quantities in
' arrayVerbaFicha during a calculation, and offers a date helper for intervals whose month ends on
' day 28, 29 or 31. Calendario_B6_HrsDeducaoCedencia nets the deduction figures (the _2 fields,
' taken from the _3 fields) against the cedência figures (_1) of the entry at
' locIndexMovtoCedencia. Calendario_B9_HrsAjusteAfastamentoFalta sums qtUnicoHorasDia_1 of type 6
' and type 7 entries, so it should run once those values are final. It can then lower QtMensal of
' the verba tied to entry 2. Calendario_BO_VerificaIntervaloAnt reads the database and returns a
' start date, possibly moved forward, plus a day count through a ByRef argument.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.Utils
Imports GP.Comum.GLOBAIS
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Public Module modCALCULO


    ''' <summary>
    ''' Works only on the entry at locIndexMovtoCedencia, plus entry 1 (its InHorario decides
    ''' whether the real-hours fields are touched) and the entry indexed by i_1. The _2 fields are
    ''' always rebuilt from the _3 fields, so any _2 values already present are discarded.
    ''' Afterwards every _1 value is either zeroed or reduced by its _2 value, never below zero.
    ''' </summary>
    Public Sub Calendario_B6_HrsDeducaoCedencia()

        ' These module-level counters are reset on every call, even when the rest of the routine
        ' changes nothing.
        locNrDiasTrabContrSindical = 0
        locNrDiasAfastContrSindical = 0
        '--- Zera Deducoes de Ausencia ------ Instala dados de CEDENCIA ---

        MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_2 = 0

        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_2 = 0

        '--- Pega dados trabalhados
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_3
        ' The worked (_3) days and single-rate hours become the deduction (_2) values. Real hours
        ' are never copied, so in this routine their deduction is always zero.
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_2 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_3
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_2 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_3
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_2 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_3
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_2 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_3

        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_2 = 0
        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_2 = 0

        ' When locInMovtoHrsJornada_I is -1, all deduction fields and the FerInterr figures of the
        ' entry are cleared. qtUnicoHorasDia_2 is then 0, so the whole netting block below is
        ' skipped.
        If locInMovtoHrsJornada_I = CShort(-1) Then
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2 = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_2 = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_2 = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_2 = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_2 = 0

            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_2 = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_2 = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_2 = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_2 = 0

            MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDiasFerInterr = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtHorasDiaFerInterr = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtHorasExcedFerInterr = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtHorasNotFerInterr = 0
            MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtHorasNotExcedFerInterr = 0
        End If
        Dim i_1 As Short
        'apura cedencia em dias
        If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_2 <> 0 Then

            ' If more days would be deducted than exist in cedência, nothing is subtracted.
            ' Instead the case is logged and the cedência figures are cleared outright. For
            ' example, 12 deduction days against 10 cedência days takes this branch, and nrDias_1
            ' becomes 0, not -2.
            If MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2 > MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 Then
                ' Writes two lines to file number 1, identifying the employee by cdMatricula and
                ' Sqcontrato from sncFuncionario, and then the scale and the Ponto and Faltas
                ' periods from the globals.
                FilePrintLine6(1, "Funcionário (" & Format6(sncFuncionario("cdMatricula").Value, "######-#") & "/" & sncFuncionario("Sqcontrato").Value & ") Com Dias Dedução (" & MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2 & ") > Dias Cedência (" & MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 & ")")
                FilePrintLine6(1, "   ***** =>  Escala=" & sncFuncionario("cdEscalaTrabalho").Value & " Ponto(" & glcPeriodoPontoDe & " " & glcPeriodoPontoAte & ") Faltas(" & glcPeriodoFaltaDe & " " & glcPeriodoFaltaAte & ")")

                ' Single-rate cedência hours are always cleared in this branch. Real hours are
                ' cleared only when entry 1 has InHorario = 3, so they are kept for other schedule
                ' types.
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 = 0
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_1 = 0
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_1 = 0
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_1 = 0
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_1 = 0

                '--- Preenchimento de dados do periodo apontado ---
                If MatrizInstalacaoCalendario(1).InHorario = CShort(3) Then

                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_1 = 0
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_1 = 0
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_1 = 0
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_1 = 0
                End If
            Else
                ' Each _1 field is first raised to at least its _2 value, so the subtraction below
                ' never goes negative. For example, qtUnicoHorasDia_1 = 40 and _2 = 50 gives 50 -
                ' 50 = 0, not -10. Days cannot be raised here, because nrDias_2 > nrDias_1 was
                ' already sent to the other branch.
                If MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2 Then
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2
                End If
                If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_2 Then
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_2
                End If
                If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_2 Then
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_2
                End If
                If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_2 Then
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_2
                End If
                If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_2 Then
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_2
                End If
                '--- Preenchimento de dados do periodo apontado ---
                If MatrizInstalacaoCalendario(1).InHorario = CShort(3) Then
                    If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_2 Then
                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_2
                    End If
                    If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_2 Then
                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_2
                    End If
                    If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_2 Then
                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_2
                    End If
                    If MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_1 < MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_2 Then
                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_2
                    End If
                End If
                'dias em cedencia menos dias de dedução
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_2
                '--- dias cedencia ----------
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_2
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_2
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_2
                MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_2
                '--- Preenchimento de dados do periodo apontado ---
                If MatrizInstalacaoCalendario(1).InHorario = CShort(3) Then
                    ' Real hours are netted only when entry 1 has InHorario = 3, the same
                    ' condition used for their clamping above. In other cases the real-hours _1
                    ' fields keep their values.
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_2
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_2
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_2
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_1 = MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_1 - MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_2
                End If
                ' With no cedência days left, the remaining cedência hours are moved into the
                ' entry indexed by i_1 and then zeroed here. The matrix total for each hour field
                ' therefore stays the same. For example, 0 days and 4 hours left adds 4 to entry
                ' i_1.
                If MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_1 = 0 Then

                    MatrizInstalacaoCalendario(i_1).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(i_1).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_1
                    MatrizInstalacaoCalendario(i_1).qtUnicoHorasExced_1 = MatrizInstalacaoCalendario(i_1).qtUnicoHorasExced_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_1
                    MatrizInstalacaoCalendario(i_1).qtUnicoHorasNot_1 = MatrizInstalacaoCalendario(i_1).qtUnicoHorasNot_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_1
                    MatrizInstalacaoCalendario(i_1).qtUnicoHorasNotExced_1 = MatrizInstalacaoCalendario(i_1).qtUnicoHorasNotExced_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_1

                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_1 = 0
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_1 = 0
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_1 = 0
                    MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_1 = 0

                    ' Real hours are transferred under the same InHorario = 3 condition used when
                    ' they were netted.
                    If MatrizInstalacaoCalendario(1).InHorario = CShort(3) Then
                        MatrizInstalacaoCalendario(i_1).qtRealHorasDia_1 = MatrizInstalacaoCalendario(i_1).qtRealHorasDia_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_1
                        MatrizInstalacaoCalendario(i_1).qtRealHorasExced_1 = MatrizInstalacaoCalendario(i_1).qtRealHorasExced_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_1
                        MatrizInstalacaoCalendario(i_1).qtRealHorasNot_1 = MatrizInstalacaoCalendario(i_1).qtRealHorasNot_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_1
                        MatrizInstalacaoCalendario(i_1).qtRealHorasNotExced_1 = MatrizInstalacaoCalendario(i_1).qtRealHorasNotExced_1 + MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_1

                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasDia_1 = 0
                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasExced_1 = 0
                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNot_1 = 0
                        MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtRealHorasNotExced_1 = 0
                    End If

                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles only type 6 and type 7 entries. Each entry's verba is reached through
    ''' arrayVerbaApontador(cdVerbaHorasDia).Apontador, which indexes into arrayVerbaFicha. Hours of
    ''' entries flagged inDeduzHorasTrab = "S" are summed. The sum can reduce QtMensal of the verba
    ''' behind entry 2 so that QtMensal plus those hours does not exceed qtIntegral.
    ''' </summary>
    Public Sub Calendario_B9_HrsAjusteAfastamentoFalta()

        ' lnHorasFaltasAfast collects the hours of type 6 entries and lnHorasFaltasAfastPeriodo
        ' those of type 7. Only their sum is used below.
        Dim lnHorasFaltasAfast As Double
        Dim lnHorasFaltasAfastPeriodo As Double

        lnHorasFaltasAfast = 0
        lnHorasFaltasAfastPeriodo = 0

        For i = 1 To UBound6(MatrizInstalacaoCalendario, 1)
            If MatrizInstalacaoCalendario(i).tpCalendario = 6 Then
                ' When entry 2's hours match this verba's QtMensal taken with TruncaDecimal at 2
                ' places, QtMensal is stored in that 2-place form, so later comparisons with the
                ' hours line up.
                If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal, 2) Then
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal, 2)
                End If
                If MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = "S" Then lnHorasFaltasAfast = lnHorasFaltasAfast + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
            End If
            If MatrizInstalacaoCalendario(i).tpCalendario = 7 Then
                ' For type 7 entries, QtMensal is stored in its 2-place form when that form equals
                ' the verba's qtIntegral.
                If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal, 2) Then
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal, 2)
                End If
                If MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = "S" Then lnHorasFaltasAfastPeriodo = lnHorasFaltasAfastPeriodo + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
            End If
        Next i

        ' Nothing changes unless some deductible hours were found and entry 2's verba still has
        ' QtMensal different from qtIntegral at 4 places.
        If (lnHorasFaltasAfastPeriodo + lnHorasFaltasAfast > 0) And (TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(2).cdVerbaHorasDia).Apontador).QtMensal, 4) <> TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(2).cdVerbaHorasDia).Apontador).qtIntegral, 4)) Then
            ' Adjusts only when entry 2's hours plus the deductible hours exceed qtIntegral. For
            ' example, qtIntegral 220, entry 2 hours 200 and deductions 24 give 224 > 220, so
            ' QtMensal becomes 220 - 24 = 196.
            If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + (lnHorasFaltasAfastPeriodo + lnHorasFaltasAfast) > TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(2).cdVerbaHorasDia).Apontador).qtIntegral, 2) Then
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(2).cdVerbaHorasDia).Apontador).QtMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(2).cdVerbaHorasDia).Apontador).qtIntegral, 4) - TruncaDecimal((lnHorasFaltasAfastPeriodo + lnHorasFaltasAfast), 4)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns PDataInicio unchanged unless PQuantInterv &gt; 1 and the last day of the month
    ''' before PDataCalculo is the 28th, 29th or 31st. In that case a matching interval record may
    ''' move the date forward by one or two days. PnrDiasPos is written only under the extra
    ''' condition near the end; otherwise it keeps the caller's value.
    ''' </summary>
    Public Function Calendario_BO_VerificaIntervaloAnt(ByVal pcdMatricula As Integer, ByVal pSqContrato As Integer, ByVal PDataInicio As String, ByVal PcdAfastamento As Object, ByVal PsqIntervalo As Short, ByRef PnrDiasPos As Short, ByVal PDataCalculo As String, ByVal PQuantInterv As Object) As String

        Dim lnRet As String

        ' Day 1 of PDataCalculo's month minus one day gives the last day of the previous month.
        ' All later tests and the query use this date.
        Dim lsDataInicioAfast As Object = DateAdd6("d", -1, "01/" & Format6(PDataCalculo, "mm/yyyy"))

        lnRet = PDataInicio

        '-- Calculo apenas se existir mais de um registro de afto e a data de inicio for 31,28 ou 29.
        If (PQuantInterv > 1 And (Day(lsDataInicioAfast) = 31 Or Day(lsDataInicioAfast) = 28 Or Day(lsDataInicioAfast) = 29)) Then

            Dim lrsBusca As DAORecordset

            ' The query finds this employee and contract's intervals for afastamento
            ' PcdAfastamento whose afastamento starts in the same month and year as that month-end
            ' date and whose interval ends on or after it. The two flags come from the joined
            ' MotivoAfastamentoIntervalo row.
            glbSQL = "Select HistoricoAfastamentoIntervalo.*,inContaAte31,inContaFevAte30 From HistoricoAfastamentoIntervalo"
            glbSQL = glbSQL & " inner join MotivoAfastamentoIntervalo on MotivoAfastamentoIntervalo.cdAfastamento = HistoricoAfastamentoIntervalo.cdAfastamento"
            glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & pcdMatricula
            glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.SqContrato=" & pSqContrato & ")"
            glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.dtFimIntervalo >= #" & Format6(lsDataInicioAfast, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "   and month(HistoricoAfastamentoIntervalo.dtInicioAfastamento) = " & Month(lsDataInicioAfast)
            glbSQL = glbSQL & "   and year(HistoricoAfastamentoIntervalo.dtInicioAfastamento) = " & Year(lsDataInicioAfast)
            glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.cdAfastamento =" & PcdAfastamento
            ' Descending order places the interval with the latest dtFimIntervalo first. It is the
            ' only row the checks below read.
            glbSQL = glbSQL & " order by dtFimIntervalo desc"

            ' The query result is returned through lrsBusca, which is closed only after all its
            ' fields have been read.
            supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, lrsBusca)

            If lrsBusca.RecordCount > 0 Then
                ' The dates are compared as yyyy/mm/dd text, where text order matches date order.
                If Format6(lrsBusca("dtFimIntervalo").Value, "yyyy/mm/dd") >= Format6(lsDataInicioAfast, "yyyy/mm/dd") Then
                    Dim nrDiasPara30 As Short
                    ' A 31st gives one extra day unless inContaAte31 is set. A 28th or 29th gives
                    ' 30 minus the day (2 or 1) only when inContaFevAte30 is set. Otherwise
                    ' nrDiasPara30 stays 0 and the date is not moved.
                    If Day(lsDataInicioAfast) = 31 Then
                        If Not lrsBusca("inContaAte31").Value Then
                            nrDiasPara30 = 1
                        End If
                    Else
                        'fev - nao conta dia 30 para o intervalo anterior
                        If lrsBusca("inContaFevAte30").Value Then
                            nrDiasPara30 = CShort(30 - Day(lsDataInicioAfast))
                        End If
                    End If

                    If nrDiasPara30 > 0 Then
                        ' For example, a month-end on the 28th with inContaFevAte30 set gives
                        ' nrDiasPara30 = 2, so the returned date is PDataInicio plus two days.
                        lnRet = DateAdd6("d", nrDiasPara30, PDataInicio)
                        'armazena se o intervalo eh o correto
                        If PsqIntervalo < lrsBusca.RecordCount AndAlso Format6(lrsBusca("dtFimIntervalo").Value, "mm/yyyy") = Format6(PDataCalculo, "mm/yyyy") Then
                            ' The day count is reported to the caller only when PsqIntervalo is
                            ' below the number of matching records and the latest interval ends in
                            ' the calculation month.
                            PnrDiasPos = nrDiasPara30
                        End If
                    End If
                End If
            End If
            lrsBusca.Close()

        End If

        ' Returns either the unchanged PDataInicio or the shifted date, in whatever form DateAdd6
        ' returned it.
        Calendario_BO_VerificaIntervaloAnt = lnRet

    End Function


End Module
