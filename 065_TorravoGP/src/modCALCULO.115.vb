' Works out proportional factors and hour totals for pay items ("verbas"), and re-runs the
' formulas of pay items marked for incidence. Proporcionalidade_Dependente turns a start date into
' a fraction of the month, measured against the period glcPeriodoPontoDe..glcPeriodoPontoAte.
' Proporcionalidade_Verba reads MatrizInstalacaoCalendario and leaves its result in the shared
' globals glcValor and locHrsProporcional. Each pay item's settings are reached through
' arrayVerbaFicha(arrayVerbaApontador(code).Apontador). ReprocessaVerbaIncidencia relies on
' FormulaVerba leaving its results in the glcForm_* globals, and it clears them after each pay
' item.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports Torravo.GP.modComum
Imports Torravo.GP.modESCALA


Partial Public Module modCALCULO

    ''' <summary>
    ''' Returns a multiplier from 0 to 1 for a dependant. When proportional start is enabled and a
    ''' valid start date is given, only a start date that falls inside the period reduces the
    ''' factor.
    ''' </summary>
    Function Proporcionalidade_Dependente(PinProporcionalInicio As String, PDataInicio As Object, PQtDep As Short) As Double
        ' Only the exact flag "S" enables proportionality; any other value, including empty, gives
        ' a factor of 1.
        If PinProporcionalInicio = "S" Then
            If IsDate6(PDataInicio) Then
                ' Dates are compared as "yyyy/mm/dd" strings. In that format, text order matches
                ' date order.
                If Format6(PDataInicio, "yyyy/mm/dd", 0, 0) > Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) Then
                    ' A start after the period end assigns no result, so the function returns the
                    ' Double default of 0.
                    PQtDep = PQtDep - 1
                ElseIf Format6(PDataInicio, "yyyy/mm/dd", 0, 0) <= Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) Then 
                    ' A start on or before the first day of the period counts as a full month.
                    Proporcionalidade_Dependente = 1
                ElseIf (Format6(PDataInicio, "yyyy/mm/dd", 0, 0) >= Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) And Format6(PDataInicio, "yyyy/mm/dd", 0, 0) <= Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0)) Then 
                    ' Counts the days from the start date to the period end, both included, over
                    ' glcUltimoDiaMes. Example: start on day 21, period ends on day 30, month of
                    ' 30 days gives (30-21+1)/30 ≈ 0.333.
                    Proporcionalidade_Dependente = (1 / glcUltimoDiaMes) * (DateDiff6("d", PDataInicio, glcPeriodoPontoAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                Else
                    Proporcionalidade_Dependente = 1
                End If
            Else
                ' A date that cannot be read as a date is treated as a full month, not as an
                ' error.
                Proporcionalidade_Dependente = 1
            End If
        Else
            Proporcionalidade_Dependente = 1
        End If
    End Function
	
    ''' <summary>
    ''' Works out the hours in the month for pay item PVerba, where PVerba = 0 is the RSR case. It
    ''' starts from a base in glcValor taken from rows 1 and 2 of MatrizInstalacaoCalendario, then
    ''' takes off the hours of the calendar events the item is proportional to. The characters of
    ''' inProporcional select each rule: 1 admission, 2 termination, 3 leave, 4 absence, 5 vacation.
    ''' The outcome is left in glcValor and, only if positive, in locHrsProporcional.
    ''' </summary>
    Sub Proporcionalidade_Verba(PVerba As Short, PHrsMesFormula As Short)
        ' Collects leave hours (types 6/9) separately, so they can be held back as a whole at the
        ' end. It starts at 0 on each call.
        Dim locdiasProporcional As Double
        Dim locValorEtapa As Double

        ' Reset first, so a zero or negative result leaves locHrsProporcional at 0.
        locHrsProporcional = 0

        'Calendario Mes Anterior
        i = Calendario_Index(8, 0, 0, 0, "")
        
        ' InHorario = 3 on row 1 switches every lookup to the qtReal* fields; any other value uses
        ' the qtUnico* fields. Both branches otherwise follow the same structure.
        If MatrizInstalacaoCalendario(1).InHorario = 3 Then
            ' Month of admission: the base depends on whether the item is proportional to
            ' admission, which is character 1 of inProporcional.
            If Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0) = Format6(glcDataCalculo, "mm/yyyy", 0, 0) Then
                ' RSR always takes the sum of row 2's day fields 1 and 2.
                If PVerba = 0 Then
                    glcValor = (MatrizInstalacaoCalendario(2).qtRealHorasDia_1 + MatrizInstalacaoCalendario(2).qtRealHorasDia_2)
                Else
                    ' A proportional item prefers row 2's qtUnicoHorasDia_4 when it is positive,
                    ' and otherwise falls back to the sum of day fields 1 and 2.
                    If Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 1, 1) = "S" Then
                        If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4 > 0 Then
                            glcValor = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4
                        Else
                            glcValor = (MatrizInstalacaoCalendario(2).qtRealHorasDia_1 + MatrizInstalacaoCalendario(2).qtRealHorasDia_2)
                        End If
                    Else
                        ' A non-proportional item takes the full amount from row 1.
                        glcValor = MatrizInstalacaoCalendario(1).qtRealHorasDia_1
                    End If
                End If
            ElseIf Format6(glcDtRescisao, "yyyy/mm", 0, 0) = Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                ' Month of termination: same rules as admission, but driven by character 2 of
                ' inProporcional.
                If PVerba = 0 Then
                    glcValor = (MatrizInstalacaoCalendario(2).qtRealHorasDia_1 + MatrizInstalacaoCalendario(2).qtRealHorasDia_2)
                Else
                    If Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 2, 1) = "S" Then
                        If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4 > 0 Then
                            glcValor = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4
                        Else
                            glcValor = (MatrizInstalacaoCalendario(2).qtRealHorasDia_1 + MatrizInstalacaoCalendario(2).qtRealHorasDia_2)
                        End If
                    Else
                        glcValor = MatrizInstalacaoCalendario(1).qtRealHorasDia_1
                    End If
                End If
            Else
                ' Neither admission nor termination in this month: the row 2 sum is the base.
                glcValor = (MatrizInstalacaoCalendario(2).qtRealHorasDia_1 + MatrizInstalacaoCalendario(2).qtRealHorasDia_2)
            End If
        Else
            ' The qtUnico path takes the same decisions as the qtReal path above.
            If Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0) = Format6(glcDataCalculo, "mm/yyyy", 0, 0) Then
                If PVerba = 0 Then
                    glcValor = (MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2)
                Else
                    If Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 1, 1) = "S" Then
                        If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4 > 0 Then
                            glcValor = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4
                        Else
                            glcValor = (MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2)
                        End If
                    Else
                        glcValor = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                    End If
                End If
            ElseIf Format6(glcDtRescisao, "yyyy/mm", 0, 0) = Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                If PVerba = 0 Then
                    glcValor = (MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2)
                Else
                    If Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 2, 1) = "S" Then
                        If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4 > 0 Then
                            glcValor = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4
                        Else
                            glcValor = (MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2)
                        End If
                    Else
                        glcValor = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                    End If
                End If
            ElseIf GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 3 Or GlcOpcaoCalculo = 4) Then
                ' Calculation type 2 with option 3 or 4 uses the full row 1 amount instead of the
                ' row 2 sum.
                glcValor = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
            Else
                ' Default base for a month without admission or termination.
                glcValor = (MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2)
            End If
        End If
		
        ' For pay type "M" the base is capped at row 1's qtUnicoHorasDia_1, even when the qtReal
        ' fields were used.
        If sncFuncionario("tpPagamento").Value = "M" Then
            If glcValor > MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1 Then
                glcValor = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
            End If
        End If
		
        'PROPORCIONALIDADE
        If PHrsMesFormula = 0 Then
            ' Deductions run only when PHrsMesFormula = 0. Each calendar row is weighed on its
            ' own.
            For i = 1 To UBound6(MatrizInstalacaoCalendario, 1)
                Select Case MatrizInstalacaoCalendario(i).tpCalendario
                    ' Types 1, 2 and 8 never reduce the hours.
                    Case 1, 2, 8
                        
                    Case Else
                        ' A row's hours count only when positive, taken from the same field family
                        ' chosen by row 1's InHorario.
                        locValorEtapa = 0
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then
                            If MatrizInstalacaoCalendario(i).qtRealHorasDia_1 > 0 Then
                                locValorEtapa = MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                            End If
                        Else
                            If MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 > 0 Then
                                locValorEtapa = MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                            End If
                        End If
                        If locValorEtapa <> 0 Then
                            ' Type 3 is subtracted only when the row's pay item points to a
                            ' destination item of category "F". The item must also be proportional
                            ' to absences (character 4) or list "-1" in inProporcionalFalta.
                            If MatrizInstalacaoCalendario(i).tpCalendario = 3 Then
                                If (Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 4, 1) = "S") Or (InStr(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionalFalta, "-1") > 0) Then
                                    locVerbaDestino3 = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).cdverbaDestino
                                    If locVerbaDestino3 > 0 And arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino3).Apontador).TpCategoria.Value = "F" Then
                                        glcValor = glcValor - locValorEtapa
                                    End If
                                End If
                            ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 4 Or MatrizInstalacaoCalendario(i).tpCalendario = 5 Then
                                ' Types 4/5 (vacation) reduce ordinary items only. The row must be
                                ' marked inPagaFerias = "S" and the item must be proportional to
                                ' vacation (character 5).
                                If PVerba <> 0 Then 'Não for Rsr
                                    If MatrizInstalacaoCalendario(i).inPagaFerias.Value = "S" Then
                                        If Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 5, 1) = "S" Then
                                            glcValor = glcValor - locValorEtapa
                                        End If
                                    End If
                                End If
                            ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 6 Or MatrizInstalacaoCalendario(i).tpCalendario = 9 Then
                                ' For RSR, leave rows are taken off at once unless the row's own
                                ' pay item is of category "P" or "V".
                                If PVerba = 0 Then
                                    If (arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).TpCategoria.Value <> "P") And (arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).TpCategoria.Value <> "V") Then
                                        glcValor = glcValor - locValorEtapa
                                    End If
                                Else
                                    ' For other items, leave hours are added to
                                    ' locdiasProporcional instead of being subtracted here, so the
                                    ' final step can decide whether to apply them.
                                    If (Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 3, 1) = "S") Or (arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionalAfastamento <> "") Then
                                        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionalAfastamento <> "" Then
                                            ' An explicit list in inProporcionalAfastamento takes
                                            ' priority over character 3. A row matches on "|" +
                                            ' 4-digit situation + "/" + interval + "/-1@"; for
                                            ' example situation 12, interval 1 looks for
                                            ' "|0012/1/-1@".
                                            If InStr(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionalAfastamento, "|" & Format6(MatrizInstalacaoCalendario(i).cdSituacao, "0000", 0, 0) & "/" & MatrizInstalacaoCalendario(i).sqIntervalo & "/-1@") > 0 Then
                                                locdiasProporcional = locdiasProporcional + locValorEtapa
                                            End If
                                        ElseIf Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 3, 1) = "S" Then
                                            ' Without a list, category "V" items check the row's
                                            ' inPagaProporcionalV, and other items check
                                            ' inPagaProporcional.
                                            If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).TpCategoria.Value = "V" Then
                                                If MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = "S" Then
                                                    locdiasProporcional = locdiasProporcional + locValorEtapa
                                                End If
                                            Else
                                                If MatrizInstalacaoCalendario(i).inPagaProporcional.Value = "S" Then
                                                    locdiasProporcional = locdiasProporcional + locValorEtapa
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 7 Then
                                ' Type 7 (absences) follows the leave rules, but uses
                                ' inProporcionalFalta and character 4. Its matches are subtracted
                                ' straight from glcValor. The list key has no interval part, e.g.
                                ' "|0012/-1@".
                                If PVerba = 0 Then
                                    If (arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).TpCategoria.Value <> "P") And (arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).TpCategoria.Value <> "V") Then
                                        glcValor = glcValor - locValorEtapa
                                    End If
                                Else
                                    If (Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 4, 1) = "S") Or (arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionalFalta <> "") Then
                                        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionalFalta <> "" Then
                                            ' Hours are taken off only when this situation code is
                                            ' listed for the item.
                                            If InStr(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionalFalta, "|" & Format6(MatrizInstalacaoCalendario(i).cdSituacao, "0000", 0, 0) & "/-1@") > 0 Then
                                                glcValor = glcValor - locValorEtapa
                                            End If
                                        ElseIf Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 4, 1) = "S" Then
                                            If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).TpCategoria.Value = "V" Then
                                                If MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = "S" Then
                                                    glcValor = glcValor - locValorEtapa
                                                End If
                                            Else
                                                If MatrizInstalacaoCalendario(i).inPagaProporcional.Value = "S" Then
                                                    glcValor = glcValor - locValorEtapa
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                End Select
            Next
        End If
		
        'Retirar Dias de Ferias Pagas Antes dentro do Mes
        If GlfinFeriasInterrompidasAntesInicio And (Mid(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcional.Value, 5, 1) = "S") Then
            ' When vacation was interrupted before it began, leave hours gathered above are
            ' dropped for vacation-proportional items.
            locdiasProporcional = 0
        End If
		
        ' Leave hours are subtracted unless the item has inNaoPropAfastMesInicioFim = "S" and they
        ' differ from the base, compared after truncating to 2 decimals. Example: base 220 and
        ' leave 44 with the flag set leaves 220; without the flag it gives 176; leave of 220
        ' always gives 0.
        If Not (arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inNaoPropAfastMesInicioFim.Value = "S" And Not (TruncaDecimal(glcValor, 2) = TruncaDecimal(locdiasProporcional, 2))) Then
            glcValor = glcValor - locdiasProporcional
        End If
		
        ' A zero or negative balance leaves locHrsProporcional at the 0 set on entry, while
        ' glcValor keeps the raw value.
        If glcValor > 0 Then
            locHrsProporcional = glcValor
        End If
		
    End Sub
	
	
    ''' <summary>
    ''' Re-runs the formula of every pay item in arrayVerbaSequencia that passes the checks, in
    ''' sequence order. It stores the truncated result in that item's record: positive values as
    ''' integral and monthly amounts, negative ones by the item's negative-situation rule.
    ''' </summary>
    Sub ReprocessaVerbaIncidencia(dadosSelecaoFuncionario As Seleciona)

        ' Order matters: FormulaVerba may read amounts that earlier items in the sequence have
        ' just stored.
        For x = 1 To UBound6(arrayVerbaSequencia, 1)

            ' Y = -1 means the item can be processed; any failed check below sets it to 0.
            Y = -1

            ' Only incidence values "E" and "S" qualify.
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "E" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" Then
                'INC.3.1.2 - Verifica Existência no Calculo
            Else
                Y = 0
            End If

            ' The item must be enabled for movement.
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S" Then
                'INC.4.1.1 - Verifica Habilitado para Movimento
            Else
                Y = 0
            End If

            'INC.5.1 - Verifica Existencia da Formula================================================
            If Trim(arrayVerbaSequencia(x).dsFormula) = "" Or Trim(arrayVerbaSequencia(x).dsFormula) = " " Or Trim(arrayVerbaSequencia(x).dsFormula) = "& #" Then
                ' An empty formula, or one that is only "& #", has nothing to evaluate.
                Y = 0
            End If

            ' Y stays -1 only if all three checks passed.
            If Y <> 0 Then
                locRefVerbaChamaFormula = arrayVerbaSequencia(x).tpReferenciaVerba
                ' The formula's results come back in glcForm_ValorEtapa, glcForm_ValorBase and
                ' glcForm_ValorComplemento, which are read right after the call.
                FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, 0, 0, dadosSelecaoFuncionario, False)
                'INC.5.9 - Resultado da Formula com Duas Casas Decimais - Verba de Totalizacao========

                glcForm_ValorEtapa = TruncaDecimal(glcForm_ValorEtapa, 2)

                ' Cleared before storing, so a zero or negative result does not keep the previous
                ' integral amount.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0

                ' A zero result stores nothing more, but still goes through the reset at
                ' ProximaVerba.
                If glcForm_ValorEtapa <> 0 Then
                    'INC.5.9.3 - Analisa Sinal da Situacao Negativa
                    If glcForm_ValorEtapa > 0 Then
                        'inSituacaoNegativo = 0 - P-> Pagar
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = glcForm_ValorEtapa
                        ' Pay item 1380 is handled specially: a percentage of QtMensal, truncated
                        ' to 2 decimals, is compared with qtIntegral used as a limit.
                        If arrayVerbaSequencia(x).cdVerba = 1380 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral > 0 Then

                            glcValorAux2 = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / 100 * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal, 2)
                            ' When the limit is positive and exceeded, the limit is written to
                            ' vlMensal and the item's movement flag becomes "I". Any later pass
                            ' that checks for "S" will then skip it.
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 And glcValorAux2 > arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I"
                            End If
                            ' qtIntegral is then set to 100, so the scaling below treats
                            ' vlIntegral as a percentage of QtMensal.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 100
                        End If

                        glcValorAux1 = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral

                        ' Scaling runs only when both quantities are positive and differ, which
                        ' also prevents division by zero.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral <> arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal > 0 Then
                            ' Scales the amount from the integral quantity to the monthly one.
                            ' Example: vlIntegral 300, qtIntegral 30, QtMensal 15 gives 150.
                            glcValorAux1 = (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal)
                        End If
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = TruncaDecimal(glcValorAux1, 2)
                    Else
                        ' Negative results: with rule 0 the amount is ignored, and base and
                        ' complement are skipped as well.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSituacaoNegativo = 0 Then                                        'IF inSituacaoNegativo = Pagar
                            GoTo ProximaVerba
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSituacaoNegativo = 1 Then                                      'IF inSituacaoNegativo = Deduzir
                            ' Rule 1 stores the amount with its sign reversed, so it is positive,
                            ' as a deduction.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = glcForm_ValorEtapa * -1
                        Else                                                       'IF inSituacaoNegativo = Compensar
                            ' Any other rule value stores the reversed amount as compensation.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = glcForm_ValorEtapa * -1
                        End If
                    End If
                    'INC.5.9.7 - VERIFICA BASE DE CALCULO

                    If glcForm_ValorBase > 0 Then
                        ' Base and complement are stored only when positive, so a zero leaves
                        ' earlier stored values in place.
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = glcForm_ValorBase
                    End If

                    'INC.5.9.8 - VERIFICA COMPLEMENTO REFERENCIA

                    If glcForm_ValorComplemento > 0 Then
                        ' The complement is kept as text.
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = CStr(glcForm_ValorComplemento)
                    End If

                End If
            End If

' Reached by every item, whether processed, skipped or sent here by GoTo.
ProximaVerba:
            '=================================================================================================
            glcForm_ValorComplemento = 0
            ' The formula result globals are zeroed so the next item's FormulaVerba call does not
            ' start from this item's values.
            glcForm_ValorBase = 0
            glcForm_ValorEtapa = 0
            glcForm_ValorEtapaAnt = 0

        Next
        '=================================================================================================
    End Sub
	
End Module
