' Posts the hours held in the rows of MatrizInstalacaoCalendario into the arrayVerbaFicha entry of
' each verba that a row names, always reaching the entry through
' arrayVerbaApontador(code).Apontador. For each row, a first pass sets qtIntegral, mostly from
' reference row 1. A second pass sets QtMensal from the row's own hours. A third step either
' mirrors QtMensal into qtIntegral or flags the entry for recording, and rows with tpCalendario up
' to 2 also post night, excess and night-excess hours the same way. After the loop it calls
' Calendario_B9_HrsAjusteAfastamentoFalta when absence or falta movement is flagged, completes
' verba 2200 in the admission month, then runs HabilitaVerbasAfastFaltaFerias and, when flagged,
' the maternity-extension routine. It works only on module-level state that must already be
' loaded: the calendar and scale matrices, sncFuncionario, the verba arrays, glcDataCalculo,
' glcHrsUnicoDiaEscala and the loc* flags.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GP.Dominio
Imports GP.Dominio.Helper
Imports GP.Calculo
Imports GARMETIX.Framework.Services.Data
Imports GARMETIX.Framework.Commons.Data

Partial Public Module modCALCULO


    ''' <summary>
    ''' Every cdVerbaHorasDia, cdVerbaHorasNot, cdVerbaHorasExced and cdVerbaHorasNotExced in the
    ''' calendar matrix, plus codes 1060, 1077 and 2200, is looked up through arrayVerbaApontador,
    ''' so each must be mapped to an arrayVerbaFicha slot before this runs.
    ''' </summary>
    Public Sub Calendario_B7_VerbasCalendario(pcdMatricula, pSqContrato, pcdEscalaTrabalho)

        Dim alTamanhoVetor As Integer

        ' UBound6 on dimension 1 gives the highest row index; since the loop starts at 1, a row 0
        ' is never processed.
        alTamanhoVetor = VBLibrary.VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)

        For i = 1 To alTamanhoVetor

            ' Rows 1 and 2 are always processed, even when empty. From row 3 on, a row with no
            ' unico and no real day hours is skipped entirely, including its night and excess
            ' checks. Example: row 5 with qtUnicoHorasDia_1 = 0 and qtRealHorasDia_1 = 0 jumps
            ' straight to proximo.
            If i > 2 And (MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0) Then GoTo proximo

            ' First pass decides qtIntegral. Vacation-type rows (tpCalendario 4 or 5) are tested
            ' first, so InHorario = 3 never overrides them. A 4 or 5 row whose inPagaFerias is not
            ' "S" leaves qtIntegral as it was.
            If MatrizInstalacaoCalendario(i).tpCalendario = 4 Or MatrizInstalacaoCalendario(i).tpCalendario = 5 Then
                If MatrizInstalacaoCalendario(i).inPagaFerias.Value = "S" Then
                    ' glcValorAux is shared scratch. Resetting it means any verba other than 2304
                    ' or 2305, or a source verba with no monthly quantity, ends with qtIntegral 0.
                    glcValorAux = 0
                    'Verifica se paga no mês ferias proporcionais
                    If MatrizInstalacaoCalendario(i).cdVerbaHorasDia = 2304 Then
                        ' For 2304 the value is glcHrsUnicoDiaEscala times the monthly quantity of
                        ' verba 1077, with no truncation. Example: 7.3333 × 1.5 = 10.99995 is kept
                        ' as is.
                        If arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal > 0 Then
                            glcValorAux = glcHrsUnicoDiaEscala * arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal

                        End If
                    ElseIf MatrizInstalacaoCalendario(i).cdVerbaHorasDia = 2305 Then
                        If arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal > 0 Then
                            glcValorAux = glcHrsUnicoDiaEscala * arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                            ' Only the 2305 product, based on verba 1060, is cut to two decimals
                            ' by TruncaDecimal. Example: 7.3333 × 2.5 = 18.33325 becomes 18.33.
                            glcValorAux = TruncaDecimal(glcValorAux, 2)
                        End If
                    End If
                    ' Written even when glcValorAux stayed 0, so an earlier qtIntegral for that
                    ' verba is cleared.
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = glcValorAux
                End If
            ElseIf locInMovtoHrsJornada_I = -1 And MatrizInstalacaoCalendario(i).tpCalendario = 2 Then
                ' Applies only when locInMovtoHrsJornada_I is -1 (True). The value always comes
                ' from row 2's day hours, not from row i.
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1
            ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 1 Then
                ' tpCalendario 1 takes HrsMesDiaEscala from MatrizInstalacaoEscala, indexed by the
                ' employee's cdEscalaTrabalho.
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = MatrizInstalacaoEscala(sncFuncionario("cdEscalaTrabalho").Value).HrsMesDiaEscala
            ElseIf MatrizInstalacaoCalendario(1).InHorario = 3 Then
                ' All remaining rows take qtIntegral from row 1: its real hours when row 1's
                ' InHorario is 3, otherwise its unico hours in the Else below.
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtRealHorasDia_1
            Else
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
            End If

            ' Second pass decides QtMensal, this time from row i's own hours. For 4 and 5 rows the
            ' inPagaFerias and source-verba tests are repeated, but the value is the row's
            ' qtUnicoHorasDia_1 instead of the first pass's product.
            If MatrizInstalacaoCalendario(i).tpCalendario = 4 Or MatrizInstalacaoCalendario(i).tpCalendario = 5 Then
                If MatrizInstalacaoCalendario(i).inPagaFerias.Value = "S" Then
                    glcValorAux = 0
                    'Verifica se paga no mês ferias proporcionais
                    If MatrizInstalacaoCalendario(i).cdVerbaHorasDia = 2304 Then     'Horas ferias proporcionais
                        ' 2304 and 2305 take the row's unico hours only when verba 1077 or 1060
                        ' respectively has QtMensal above 0; otherwise they stay at 0.
                        If arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal > 0 Then
                            glcValorAux = MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                        End If
                    ElseIf MatrizInstalacaoCalendario(i).cdVerbaHorasDia = 2305 Then     'Horas abono ferias proporcionais
                        If arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal > 0 Then
                            glcValorAux = MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                        End If
                    End If
                    ' Written even when glcValorAux stayed 0, which clears any earlier monthly
                    ' quantity for that verba.
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = glcValorAux
                End If
            ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 6 Then
                ' A tpCalendario 6 row replaces QtMensal only when cdSituacao equals
                ' locCdAfastamentoMaternidade and locTemAfastMaternidadeMes is set. Every other
                ' type 6 row adds to the existing value.
                If MatrizInstalacaoCalendario(i).cdSituacao = locCdAfastamentoMaternidade And locTemAfastMaternidadeMes Then
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                Else
                    ' Adds the row hours unless GlcTipoCalculo is 10 with GlcOpcaoCalculo 2 and
                    ' the current QtMensal already equals the row hours at four decimals. Example:
                    ' QtMensal 44.0 with row hours 44.0 stays 44.0 under type 10, option 2, but
                    ' becomes 88.0 under any other calculation.
                    If Not ((GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) And (TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal, 4) = TruncaDecimal(MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1, 4))) Then
                        arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                    End If
                End If
            ElseIf MatrizInstalacaoCalendario(1).InHorario = 3 Then
                ' InHorario = 3 is tested before tpCalendario 7. So when row 1 is in that mode, a
                ' type 7 row takes its real hours even when InRegraFaltasDias is set.
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtRealHorasDia_1
            ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 7 And MatrizInstalacaoEscala(sncFuncionario("cdEscalaTrabalho").Value).InRegraFaltasDias Then
                'Nas datas B1 e B2 sera impressa a unitaria
                'Nas datas de afastamento, quando o funcionario nao prestar servicos imprimir 'a real'
                If MatrizInstalacaoCalendario(i).qtRealHorasDia_1 > 0 Then
                    ' With the scale's InRegraFaltasDias set, a type 7 row that has real hours
                    ' posts them as QtMensal.
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                    ' The row's nrDiasFalta_1 is stored in vlComplemento only in this branch; the
                    ' unico fallback below leaves vlComplemento untouched.
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).vlComplemento.Value = MatrizInstalacaoCalendario(i).nrDiasFalta_1
                Else
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                End If
            Else
                ' Default for all other rows: the row's unico day hours.
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
            End If

            ' An entry flagged InHabilitadoMovto "I" with inMovtoVarNormal "V" or "F" has its
            ' first-pass qtIntegral overwritten by QtMensal and nothing else changed. Every other
            ' entry keeps the first-pass qtIntegral, copies it to vlIntegral, zeroes vlMensal and
            ' is flagged "S" for recording and movement.
            If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).InHabilitadoMovto.Value = "I" And (arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).inMovtoVarNormal.Value = "V" Or arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).inMovtoVarNormal.Value = "F") Then
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal
            Else
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).InHabilitadoMovto.Value = "S"
                ' An inHabilitadoProcesso of "R" is kept; any other value becomes "S".
                If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).inHabilitadoProcesso.Value <> "R" Then
                    arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).inHabilitadoProcesso.Value = "S"
                End If
            End If

            ' inMovtoVariavel = -1 (True) overrides both branches above. qtIntegral and vlIntegral
            ' both become QtMensal, even for an entry that just had vlIntegral set from
            ' qtIntegral.
            If MatrizInstalacaoCalendario(i).inMovtoVariavel = -1 Then
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador).QtMensal
            End If

            ' Night, excess and night-excess hours are posted only for tpCalendario up to 2, and
            ' only when locInMovtoHrsJornada_I is not -1. That is the opposite setting to the one
            ' that sent type 2 rows to row 2's day hours.
            If MatrizInstalacaoCalendario(i).tpCalendario <= 2 Then
                If locInMovtoHrsJornada_I <> -1 Then
                    ' Each of the three blocks runs only when the row has some real or unico hours
                    ' of that kind; otherwise the matching verba keeps what it had. As with day
                    ' hours, qtIntegral comes from row 1 and QtMensal from row i.
                    If MatrizInstalacaoCalendario(i).qtRealHorasNot_1 + MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 > 0 Then
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtRealHorasNot_1
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtRealHorasNot_1
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasNot_1
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1
                        End If
                        ' Unlike day hours, only inMovtoVarNormal "V" qualifies here. An "I" entry
                        ' marked "F" goes to the recording branch instead.
                        If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).InHabilitadoMovto.Value = "I" And arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).inMovtoVarNormal.Value = "V" Then
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).QtMensal
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).qtIntegral
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).InHabilitadoMovto.Value = "S"
                            If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).inHabilitadoProcesso.Value <> "R" Then
                                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNot).Apontador).inHabilitadoProcesso.Value = "S"
                            End If
                        End If
                    End If
                    ' Same pattern for excess hours, posted to cdVerbaHorasExced.
                    If MatrizInstalacaoCalendario(i).qtRealHorasExced_1 + MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 > 0 Then
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtRealHorasExced_1
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtRealHorasExced_1
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasExced_1
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1
                        End If
                        If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).InHabilitadoMovto.Value = "I" And arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).inMovtoVarNormal.Value = "V" Then
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).QtMensal
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).qtIntegral
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).InHabilitadoMovto.Value = "S"
                            If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).inHabilitadoProcesso.Value <> "R" Then
                                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasExced).Apontador).inHabilitadoProcesso.Value = "S"
                            End If
                        End If
                    End If
                    ' Same pattern for night-excess hours, posted to cdVerbaHorasNotExced.
                    If MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 + MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 > 0 Then
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1
                        Else
                            ' The two assignments come in the opposite order from the other
                            ' blocks, but the result is the same because each writes a different
                            ' field.
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).QtMensal = MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasNotExced_1
                        End If
                        If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).InHabilitadoMovto.Value = "I" And arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).inMovtoVarNormal.Value = "V" Then
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).QtMensal
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).qtIntegral
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).InHabilitadoMovto.Value = "S"
                            If arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).inHabilitadoProcesso.Value <> "R" Then
                                arrayVerbaFicha(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced).Apontador).inHabilitadoProcesso.Value = "S"
                            End If
                        End If
                    End If
                End If
            End If
' Skipped rows land here, so none of their verbas change.
proximo:
        Next i

        ' Called once, after every row is posted, and only when the employee's TemMovAfast or
        ' TemMovFalta equals 1.
        If sncFuncionario("TemMovAfast").Value = 1 Or sncFuncionario("TemMovFalta").Value = 1 Then
            Calendario_B9_HrsAjusteAfastamentoFalta()
        End If

        'Hora Complemento salario - Admissao
        If sncFuncionario("TemMovcontrato").Value = 1 And VBLibrary.VB6Methods.Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0) And arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal > 0 Then
            ' Reached only when the employee has contract movement, was admitted in the month and
            ' year of glcDataCalculo, and verba 2200 has a monthly quantity. The matricula is
            ' passed as Double and the contract sequence as Short.
            If VerificarMovtoContratoNoMes(CDbl(sncFuncionario("cdMatricula").Value), CShort(sncFuncionario("SqContrato").Value)) Then
                arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal
            End If

            ' Both dates are formatted as dd/mm/yyyy and compared as text. The outer test already
            ' made month and year equal, so the result rests on the leading two-digit day.
            ' Example: day 05 against day 20 passes. If either this test or the one above passes,
            ' qtIntegral equals QtMensal.
            If VBLibrary.VB6Methods.Format6(sncFuncionario("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) <= VBLibrary.VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0) Then
                arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal
            End If
        End If

        'Hora Recesso Remunerado
        HabilitaVerbasAfastFaltaFerias()

        'Dias Licença Maternidade Prorrogação de Licença
        If locInProrrogaMaternidade = 1 Then
            ' Runs only when locInProrrogaMaternidade is 1, after HabilitaVerbasAfastFaltaFerias
            ' has already run unconditionally.
            subHabilitaMediaLicencaMaternidadeProrrogacao()
        End If


    End Sub


End Module
