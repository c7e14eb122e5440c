' Adjusts the hour quantities of one entry in the shared MatrizInstalacaoCalendario array, using
' entry 2 as the reference that later entries are compared against. For entries above index 2,
' when locInMovtoHrsJornada_I is zero, each positive hour field larger than the same field in
' entry 2 is capped down to it. Otherwise a small offset is added and the sum is passed to
' TruncaDecimal. Day hours get extra checks against the employee's scale dates and a rescission
' date, and may log a line to file number 1, which must already be open. Real-hour fields are
' touched only when entry 1 has InHorario 3.
Imports VBLibrary

Partial Public Module modCALCULO

    Public Sub Calendario_B5_HrsAjuste(ByVal PI As Object)

        ' Offset added before truncation: 0.00009 normally, 0.005 when
        ' locinAjusteVerbasCalendFaltas is positive. Example: 7.99995 + 0.00009 = 8.00004, which
        ' is then passed to TruncaDecimal with 4 places.
        Dim lcHrAjuste As Double = 0.00009
        If locinAjusteVerbasCalendFaltas > 0 Then
            lcHrAjuste = 0.005
        End If

        ' Day hours that are zero or negative are left untouched.
        If MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 > 0 Then
            ' In the cap branch, entry 2's value is the limit. glbParametro is reused as a flag
            ' saying whether the cap may still be applied.
            If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 > MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 Then
                glbParametro = True
                ' Both dates are formatted as yyyy/mm/dd, so the string comparison follows date
                ' order. The scale entry is chosen by the employee's cdEscalaTrabalho.
                If VB6Methods.Format6(MatrizInstalacaoEscala(sncFuncionario("cdEscalaTrabalho").Value).dtFaltaAte, "yyyy/mm/dd") < VB6Methods.Format6(MatrizInstalacaoEscala(sncFuncionario("cdEscalaTrabalho").Value).dtPontoDe, "yyyy/mm/dd") And VB6Methods.IsDate6(glcDtRescisao) Then
                    ' Type 7 entries with more days than entry 2 are logged with the employee's
                    ' registration and contract, and they keep their hours.
                    If MatrizInstalacaoCalendario(PI).tpCalendario = 7 And MatrizInstalacaoCalendario(PI).nrDias_1 > MatrizInstalacaoCalendario(2).nrDias_1 Then
                        VB6FileMethods.FilePrintLine6(1, "Funcionário (" & VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#") & "/" & sncFuncionario("Sqcontrato").Value & ") Dias faltas (" & MatrizInstalacaoCalendario(PI).nrDias_1 & ") > dias trab. (" & MatrizInstalacaoCalendario(2).nrDias_1 & ")")
                        glbParametro = False
                    End If
                    ' The same check applies to type 3 entries, with its own log text.
                    If MatrizInstalacaoCalendario(PI).tpCalendario = 3 And MatrizInstalacaoCalendario(PI).nrDias_1 > MatrizInstalacaoCalendario(2).nrDias_1 Then
                        VB6FileMethods.FilePrintLine6(1, "Funcionário (" & VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#") & "/" & sncFuncionario("Sqcontrato").Value & ") Dias repouso perdido (" & MatrizInstalacaoCalendario(PI).nrDias_1 & ") > dias trab. (" & MatrizInstalacaoCalendario(2).nrDias_1 & ")")
                        glbParametro = False
                    End If
                End If
                If glbParametro Then
                    ' Without a rescission date the cap always applies. With one, the cap applies
                    ' only to type 7 entries whose day count is positive and equal to entry 2's,
                    ' and then the real day hours are overwritten too. In any other case the value
                    ' stays as it is, with no offset added.
                    If Not VB6Methods.IsDate6(glcDtRescisao) Then
                        MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1
                    ElseIf MatrizInstalacaoCalendario(PI).nrDias_1 > 0 And MatrizInstalacaoCalendario(PI).tpCalendario = 7 And MatrizInstalacaoCalendario(PI).nrDias_1 = MatrizInstalacaoCalendario(2).nrDias_1 Then
                        MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1
                        MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1
                    End If
                End If
            ElseIf PI > 2 And (MatrizInstalacaoCalendario(PI).tpCalendario < 6 And MatrizInstalacaoCalendario(PI).tpCalendario > 7) Then
                MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 + lcHrAjuste, 2)
            Else
                ' For day hours outside the cap branch, the offset is added and 4 decimal places
                ' are kept.
                MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 + lcHrAjuste, 4)
            End If
        End If
        ' Night, excess and night-excess hours follow the plain rule. They are capped to entry 2
        ' under the same conditions; otherwise the offset is added and 4 places are kept.
        If MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_1 > 0 Then
            If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_1 > MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 Then
                MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1
            Else
                MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_1 + lcHrAjuste, 4)
            End If
        End If
        If MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_1 > 0 Then
            If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_1 > MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 Then
                MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1
            Else
                MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_1 + lcHrAjuste, 4)
            End If
        End If
        If MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_1 > 0 Then
            If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_1 > MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 Then
                MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1
            Else
                MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_1 + lcHrAjuste, 4)
            End If
        End If
        ' Real-hour fields are adjusted only when entry 1's InHorario is 3. They follow the same
        ' cap-or-offset rule as the fields above.
        If MatrizInstalacaoCalendario(1).InHorario = 3 Then
            If MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 > 0 Then
                If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 > MatrizInstalacaoCalendario(2).qtRealHorasDia_1 Then
                    MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 = MatrizInstalacaoCalendario(2).qtRealHorasDia_1
                Else
                    MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 + lcHrAjuste, 4)
                End If
            End If
            If MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 > 0 Then
                If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 > MatrizInstalacaoCalendario(2).qtRealHorasNot_1 Then
                    MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 = MatrizInstalacaoCalendario(2).qtRealHorasNot_1
                Else
                    MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 + lcHrAjuste, 4)
                End If
            End If
            If MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 > 0 Then
                If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 > MatrizInstalacaoCalendario(2).qtRealHorasExced_1 Then
                    MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 = MatrizInstalacaoCalendario(2).qtRealHorasExced_1
                Else
                    MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 + lcHrAjuste, 4)
                End If
            End If
            If MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 > 0 Then
                If PI > 2 And locInMovtoHrsJornada_I = 0 And MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 > MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 Then
                    MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 = MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1
                Else
                    MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 + lcHrAjuste, 4)
                End If
            End If
        End If
    End Sub


End Module
