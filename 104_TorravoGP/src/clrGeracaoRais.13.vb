' Builds one fixed-width employee detail line in glfdetalhe by overwriting character ranges with
' the Mid statement. Most values come from the current snpRAIS row. Salary and amount fields come
' from snpAcerto when glfInAcerto is set, and from snpWk otherwise, so those recordsets must
' already sit on the rows for this employee. Monthly and event amounts are written only for months
' that belong to the branch or period being reported. For a transferred employee that test uses
' the per-month branch codes in glfDadosTransferidos(glfApontador).campo11; otherwise it uses the
' months from glfDtInicioTrab to glfdtFimTrab. The shared fields glfPosicao, glfMes,
' glfMesDesligamento, glfcdDesligamento and glbItemSelect carry intermediate state through the
' method.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeracaoRais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills positions 95 to 428 of glfdetalhe in a fixed order: identity and contract data,
    ''' dismissal data, twelve monthly pay slots, the 13th-salary and notice amounts, disability and
    ''' absence data, and finally the rescission amounts. The Mid statement only replaces characters
    ''' already present and never lengthens the string, so glfdetalhe must already be long enough
    ''' for every position written here. Nothing is returned; the result is the changed glfdetalhe
    ''' plus the shared fields set along the way.
    ''' </summary>
    Private Sub MontaRegistro_2_Generico()

        ' The CPF occupies positions 95 to 105 as eleven digits, zero-filled on the left by the
        ' mask.
        Mid(glfdetalhe, 95, 11) = Format6(snpRAIS("nrCPF").Value, "00000000000", 0, 0)
        ' Position 106 is always set to the literal "0", whatever the employee data.
        Mid(glfdetalhe, 106, 1) = "0"

        ' The work-card number (8 digits) and its series (5 digits) are joined into one
        ' 13-character block at 107 to 119, so each part keeps its own width even when the stored
        ' values are short.
        Mid(glfdetalhe, 107, 13) = _
        Format6(snpRAIS("NrCarteiraTrabalho").Value, "00000000", 0, 0) & _
        Format6(snpRAIS("NrSerieCarteiraTrab").Value, "00000", 0, 0)

        ' Admission date goes to 120 to 127 as day, month and four-digit year, followed by the
        ' two-digit admission type at 128.
        Mid(glfdetalhe, 120, 8) = Format6(snpRAIS("dtAdmissao").Value, "ddmmyyyy", 0, 0)
        Mid(glfdetalhe, 128, 2) = Format6(snpRAIS("cdTipoAdmissao").Value, "00", 0, 0)

        ' The contractual salary is taken from the adjustment recordset when glfInAcerto is set,
        ' otherwise from snpWk. The amount is multiplied by 100 so the field holds whole
        ' hundredths; for example, 1234.56 becomes 123456 in the 12-digit mask. If the chosen
        ' recordset is at EOF, 0 is written.
        If glfInAcerto Then
            Mid(glfdetalhe, 130, 12) = Format6(If(snpAcerto.EOF = False, snpAcerto("vlSalarioContratual").Value * 100, 0), "000000000000", 0, 0)
        Else
            Mid(glfdetalhe, 130, 12) = Format6(If(snpWk.EOF = False, snpWk("vlSalarioContratual").Value * 100, 0), "000000000000", 0, 0)
        End If

        Mid(glfdetalhe, 142, 1) = Format6(snpRAIS("CdTipoSalario").Value, "0", 0, 0)


        ' Weekly hours take two digits at 143. The occupation code is a 4-digit group plus a
        ' 2-digit item joined into six characters at 145 to 150. The link code takes two digits at
        ' 151.
        Mid(glfdetalhe, 143, 2) = Format6(snpRAIS("QtHorasSemana").Value, "00", 0, 0)
        Mid(glfdetalhe, 145, 6) = Format6(snpRAIS("CdCBOGrupo").Value, "0000", 0, 0) & Format6(snpRAIS("cdCboCargo").Value, "00", 0, 0)
        Mid(glfdetalhe, 151, 2) = Format6(snpRAIS("cdVinculo").Value, "00", 0, 0)
        ' glfMesDesligamento is a shared field, so it is cleared here; otherwise a month left over
        ' from the previous employee could switch on the rescission amounts below.
        glfMesDesligamento = 0
        ' Dismissal code and day/month come from the same source as the salary. The code goes to
        ' 153 to 154 and the date to 155 to 158.
        If glfInAcerto Then
            Mid(glfdetalhe, 153, 2) = Format6(snpAcerto("cdDesligamento").Value, "00", 0, 0)
            ' A null dismissal date is written as "0000"; otherwise it is written as day then
            ' month, so the 15th of March becomes "1503".
            Mid(glfdetalhe, 155, 4) = If(IsNull(snpAcerto("DtDMDesligamento").Value), "0000", Format6(snpAcerto("DtDMDesligamento").Value, "ddmm", 0, 0))
            ' The code is kept in glfcdDesligamento for the dismissal-flag test near the end of
            ' the method, where codes 30 and 31 follow their own rule.
            glfcdDesligamento = CShort(snpAcerto("cdDesligamento").Value)

            ' The month is recorded only when IsDate6 accepts the value. If it does not,
            ' glfMesDesligamento stays 0, and the rescission fields later receive zeros.
            If IsDate6(snpAcerto("DtDMDesligamento").Value) Then
                glfMesDesligamento = Month(snpAcerto("DtDMDesligamento").Value)
            End If

        Else
            Mid(glfdetalhe, 153, 2) = Format6(snpRAIS("cdDesligamento").Value, "00", 0, 0)
            Mid(glfdetalhe, 155, 4) = If(IsNull(snpRAIS("DtDMDesligamento").Value), "0000", Format6(snpRAIS("DtDMDesligamento").Value, "ddmm", 0, 0))
            glfcdDesligamento = CShort(snpRAIS("cdDesligamento").Value)

            If IsDate6(snpRAIS("DtDMDesligamento").Value) Then
                glfMesDesligamento = Month(snpRAIS("DtDMDesligamento").Value)
            End If
        End If
        ' The monthly block starts right after the dismissal date. The link code uses 151 to 152,
        ' the dismissal code 153 to 154 and the date 155 to 158, so 151 + 8 = 159 is the first
        ' monthly slot.
        glfPosicao = 151 + 8

        'Monta valores ja acertados (com INSS e AFAST E FALTAS)

        For glfMes = 1 To 12

            ' Each month gets a 12-character slot starting at glfPosicao. The adjustment path
            ' reads snpAcerto, with snpWk as a fallback; the other path reads snpWk alone.
            If glfInAcerto Then

                glbItemSelect = "000000000000"
                ' When the adjustment recordset has no current row, every monthly slot is
                ' zero-filled and no month-specific test runs.
                If snpAcerto.EOF = True Then
                    Mid(glfdetalhe, glfPosicao, 12) = "000000000000"
                Else
                    ' glbItemSelect is reset to zeros before the month test. A month that fails
                    ' the branch or period check therefore writes zeros instead of the previous
                    ' month's amount.
                    glbItemSelect = "000000000000"

                    ' Only one of the twelve If glfMes blocks matches on each pass of the loop;
                    ' each block differs only in the VlRemuneracaoMesN column it reads.
                    If glfMes = 1 Then
                        If glfTransferido = 1 Then
                            ' campo11 holds one three-character branch code per month, with month
                            ' m at characters m*3-2 to m*3. For January that is characters 1 to 3.
                            ' Val turns "012" into 12 for the comparison with cdFilial, so pay is
                            ' written only for months spent in this branch.
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                ' A non-negative adjusted amount is used as it stands. A negative
                                ' one makes the code fall back to the same month's amount in
                                ' snpWk; for example, -1 in snpAcerto means the snpWk value is
                                ' written.
                                If snpAcerto("VlRemuneracaoMes1").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            ' Without a transfer, a month counts when its number lies between the
                            ' months of glfDtInicioTrab and glfdtFimTrab. With a start in April
                            ' and an end in December, months 4 to 12 are filled and January to
                            ' March stay zero. Only month numbers are compared, so the years of
                            ' the two dates play no part.
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes1").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If
                        ' The chosen text, or the zero default, is laid into the current slot at
                        ' glfPosicao.
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If


                    If glfMes = 2 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes2").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes2").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 3 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes3").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes3").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    ' For April the slot begins at 159 + 3*12 = 195, and the transfer test reads
                    ' characters 10 to 12 of campo11.
                    If glfMes = 4 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes4").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes4").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 5 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes5").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes5").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 6 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes6").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes6").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    ' For July the slot begins at 159 + 6*12 = 231, and the branch code checked is
                    ' at characters 19 to 21 of campo11.
                    If glfMes = 7 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes7").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes7").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 8 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes8").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes8").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If
                    If glfMes = 9 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes9").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes9").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 10 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes10").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes10").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 11 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes11").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes11").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect

                    End If

                    ' December fills the last slot, 291 to 302, and its branch code is at
                    ' characters 34 to 36 of campo11.
                    If glfMes = 12 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                If snpAcerto("VlRemuneracaoMes12").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                If snpAcerto("VlRemuneracaoMes12").Value >= 0 Then
                                    glbItemSelect = Format6(snpAcerto("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                Else
                                    glbItemSelect = Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                End If
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                End If
            Else
                ' Without adjustment, an empty snpWk zero-fills the month, just as an empty
                ' snpAcerto does in the branch above.
                If snpWk.EOF = True Then
                    Mid(glfdetalhe, glfPosicao, 12) = "000000000000"
                Else
                    ' Resetting to twelve zeros makes months outside the branch or period come out
                    ' as zeros.
                    glbItemSelect = "000000000000"

                    If glfMes = 1 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                ' This path has a single source, so there is no negative-value
                                ' fallback. The snpWk amount times 100 goes into the 12-digit
                                ' mask; for example, 2500.00 becomes 250000.
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            ' The same month-range rule as the adjustment path decides whether the
                            ' month's amount is written.
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If


                    If glfMes = 2 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 3 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 4 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    ' May uses characters 13 to 15 of campo11 and the slot at 159 + 4*12 = 207.
                    If glfMes = 5 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000000", 0, 0)
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 6 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 7 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 8 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If
                    If glfMes = 9 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 10 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000000", 0, 0)
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                    If glfMes = 11 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000000", 0, 0)
                            End If
                        End If
                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect

                    End If

                    If glfMes = 12 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMes * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000000", 0, 0)
                            End If
                        Else
                            If glfMes >= Month(glfDtInicioTrab) And glfMes <= Month(glfdtFimTrab) Then
                                glbItemSelect = Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000000", 0, 0)
                            End If
                        End If

                        Mid(glfdetalhe, glfPosicao, 12) = glbItemSelect
                    End If

                End If
            End If
            ' Each pass advances by one 12-character slot. After twelve passes glfPosicao reaches
            ' 159 + 144 = 303, exactly where the 13th-salary advance field begins.
            glfPosicao += 12
        Next

        ' The 13th-salary fields are laid out as advance amount at 303 (12), advance month at 315
        ' (2), final amount at 317 (12), final month at 329 (2) and notice amount at 331 (12). In
        ' adjustment mode the months and amounts come from snpAcerto; otherwise the months come
        ' from snpRAIS and the amounts from snpWk.
        If glfInAcerto Then

            If glfTransferido = 1 Then
                ' The advance month picks the branch code to check. Month 11 reads characters 31
                ' to 33 of campo11, and the amount is written only if that code matches cdFilial.
                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, snpAcerto("MesAdiantamentoDecimo").Value * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                    ' The EOF test here guards only the amount; the month is written from the same
                    ' row on the next line.
                    Mid(glfdetalhe, 303, 12) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlDecimoAdiantamento").Value * 100, 0), "000000000000", 0, 0)

                    Mid(glfdetalhe, 315, 2) = Format6(snpAcerto("MesAdiantamentoDecimo").Value, "00", 0, 0)
                Else
                    ' A month belonging to another branch zero-fills both the advance amount and
                    ' its month.
                    Mid(glfdetalhe, 303, 12) = "000000000000"
                    Mid(glfdetalhe, 315, 2) = "00"
                End If
            Else
                ' Without a transfer, the advance month must fall within the reporting period
                ' months for the amount and month to be written.
                If snpAcerto("MesAdiantamentoDecimo").Value >= Month(glfDtInicioTrab) And snpAcerto("MesAdiantamentoDecimo").Value <= Month(glfdtFimTrab) Then
                    Mid(glfdetalhe, 303, 12) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlDecimoAdiantamento").Value * 100, 0), "000000000000", 0, 0)
                    Mid(glfdetalhe, 315, 2) = Format6(snpAcerto("MesAdiantamentoDecimo").Value, "00", 0, 0)
                Else
                    Mid(glfdetalhe, 303, 12) = "000000000000"
                    Mid(glfdetalhe, 315, 2) = "00"
                End If
            End If


            If glfTransferido = 1 Then
                ' The final-instalment month selects the branch code. The final amount and the
                ' notice amount share this one test, so both are written or both are zeroed.
                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, snpAcerto("MesDecimo").Value * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                    Mid(glfdetalhe, 317, 12) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlDecimoFinal").Value * 100, 0), "000000000000", 0, 0)
                    ' The final-instalment month is written only when the final amount is
                    ' positive, so a zero or negative amount leaves "00" at 329.
                    If snpAcerto("VlDecimoFinal").Value > 0 Then
                        Mid(glfdetalhe, 329, 2) = Format6(snpAcerto("MesDecimo").Value, "00", 0, 0)
                    Else
                        Mid(glfdetalhe, 329, 2) = "00"


                    End If
                    ' The notice amount goes to 331 to 342 under the same branch test as the final
                    ' instalment, even though it is not tied to a month of its own.
                    Mid(glfdetalhe, 331, 12) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlAvisoPrevio").Value * 100, 0), "000000000000", 0, 0)
                Else
                    Mid(glfdetalhe, 317, 12) = "000000000000"
                    Mid(glfdetalhe, 329, 2) = "00"
                    Mid(glfdetalhe, 331, 12) = "000000000000"
                End If
            Else
                ' Without a transfer, the final-instalment month must fall within the period for
                ' the final and notice amounts to be written; otherwise all three fields are
                ' zeroed.
                If snpAcerto("MesDecimo").Value >= Month(glfDtInicioTrab) And snpAcerto("MesDecimo").Value <= Month(glfdtFimTrab) Then

                    Mid(glfdetalhe, 317, 12) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlDecimoFinal").Value * 100, 0), "000000000000", 0, 0)
                    If snpAcerto("VlDecimoFinal").Value > 0 Then
                        Mid(glfdetalhe, 329, 2) = Format6(snpAcerto("MesDecimo").Value, "00", 0, 0)
                    Else
                        Mid(glfdetalhe, 329, 2) = "00"
                    End If
                    Mid(glfdetalhe, 331, 12) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlAvisoPrevio").Value * 100, 0), "000000000000", 0, 0)


                Else
                    Mid(glfdetalhe, 317, 12) = "000000000000"
                    Mid(glfdetalhe, 329, 2) = "00"
                    Mid(glfdetalhe, 331, 12) = "000000000000"

                End If

            End If


        Else

            ' Outside adjustment mode the advance month comes from dtMesAdDecimo13Sal in snpRAIS,
            ' while the amount still comes from snpWk.
            If glfTransferido = 1 Then
                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, snpRAIS("dtMesAdDecimo13Sal").Value * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                    Mid(glfdetalhe, 303, 12) = Format6(If(snpWk.EOF = False, snpWk("VlDecimoAdiantamento").Value * 100, 0), "000000000000", 0, 0)
                    Mid(glfdetalhe, 315, 2) = Format6(snpRAIS("dtMesAdDecimo13Sal").Value, "00", 0, 0)
                Else
                    Mid(glfdetalhe, 303, 12) = "000000000000"
                    Mid(glfdetalhe, 315, 2) = "00"
                End If
            Else
                ' This follows the same period rule as the adjustment path: with a period from
                ' March to December, an advance month of 11 passes, and one of 2 leaves zeros.
                If snpRAIS("dtMesAdDecimo13Sal").Value >= Month(glfDtInicioTrab) And snpRAIS("dtMesAdDecimo13Sal").Value <= Month(glfdtFimTrab) Then
                    Mid(glfdetalhe, 303, 12) = Format6(If(snpWk.EOF = False, snpWk("VlDecimoAdiantamento").Value * 100, 0), "000000000000", 0, 0)
                    Mid(glfdetalhe, 315, 2) = Format6(snpRAIS("dtMesAdDecimo13Sal").Value, "00", 0, 0)
                Else
                    Mid(glfdetalhe, 303, 12) = "000000000000"
                    Mid(glfdetalhe, 315, 2) = "00"
                End If
            End If


            If glfTransferido = 1 Then
                ' The final-instalment month from snpRAIS selects the branch code to check; the
                ' amounts come from snpWk.
                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, snpRAIS("DtMesDecimo13Sal").Value * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                    Mid(glfdetalhe, 317, 12) = Format6(If(snpWk.EOF = False, snpWk("VlDecimoFinal").Value * 100, 0), "000000000000", 0, 0)
                    If snpWk("VlDecimoFinal").Value > 0 Then
                        Mid(glfdetalhe, 329, 2) = Format6(snpRAIS("DtMesDecimo13Sal").Value, "00", 0, 0)
                    Else
                        Mid(glfdetalhe, 329, 2) = "00"
                    End If
                    Mid(glfdetalhe, 329, 2) = Format6(snpRAIS("DtMesDecimo13Sal").Value, "00", 0, 0)
                    Mid(glfdetalhe, 331, 12) = Format6(If(snpWk.EOF = False, snpWk("VlAvisoPrevio").Value * 100, 0), "000000000000", 0, 0)
                Else
                    Mid(glfdetalhe, 317, 12) = "000000000000"
                    Mid(glfdetalhe, 329, 2) = "00"
                    Mid(glfdetalhe, 331, 12) = "000000000000"
                End If
            Else
                ' Here the final-instalment month from snpRAIS is checked against the period
                ' months before the snpWk amounts are written.
                If snpRAIS("DtMesDecimo13Sal").Value >= Month(glfDtInicioTrab) And snpRAIS("DtMesDecimo13Sal").Value <= Month(glfdtFimTrab) Then
                    Mid(glfdetalhe, 317, 12) = Format6(If(snpWk.EOF = False, snpWk("VlDecimoFinal").Value * 100, 0), "000000000000", 0, 0)
                    ' As in the adjustment path, the month at 329 is filled only when the snpWk
                    ' final amount is above zero.
                    If snpWk("VlDecimoFinal").Value > 0 Then
                        Mid(glfdetalhe, 329, 2) = Format6(snpRAIS("DtMesDecimo13Sal").Value, "00", 0, 0)
                    Else
                        Mid(glfdetalhe, 329, 2) = "00"
                    End If

                    Mid(glfdetalhe, 331, 12) = Format6(If(snpWk.EOF = False, snpWk("VlAvisoPrevio").Value * 100, 0), "000000000000", 0, 0)
                Else
                    Mid(glfdetalhe, 317, 12) = "000000000000"
                    Mid(glfdetalhe, 329, 2) = "00"
                    Mid(glfdetalhe, 331, 12) = "000000000000"
                End If
            End If


        End If


        ' Position 343 is "1" when the disability code is positive and "2" when it is zero or
        ' negative.
        If snpRAIS("CdDeficiente").Value > 0 Then
            Mid(glfdetalhe, 343, 1) = "1"
        Else
            Mid(glfdetalhe, 343, 1) = "2"
        End If

        ' Position 344 gets a mapped version of the same code. Codes 1 and 3 swap places, while 0,
        ' 2 and 4 to 7 pass through unchanged. A code outside 0 to 7 leaves position 344 as it
        ' was.
        Select Case snpRAIS("CdDeficiente").Value
            Case "0"
                Mid(glfdetalhe, 344, 1) = "0"
            Case "1"
                Mid(glfdetalhe, 344, 1) = "3"
            Case "2"
                Mid(glfdetalhe, 344, 1) = "2"
            Case "3"
                Mid(glfdetalhe, 344, 1) = "1"
            Case "4"
                Mid(glfdetalhe, 344, 1) = "4"
            Case "5"
                Mid(glfdetalhe, 344, 1) = "5"
            Case "6"
                Mid(glfdetalhe, 344, 1) = "6"
            Case "7"
                Mid(glfdetalhe, 344, 1) = "7"
        End Select


        ' There are three absence groups of ten characters each: a 2-digit reason, a start
        ' day/month and an end day/month. They occupy 345 to 354, 355 to 364 and 365 to 374.
        Mid(glfdetalhe, 345, 2) = Format6(snpRAIS("cdmtAfast1").Value, "00", 0, 0)

        ' Each absence date is written only when IsDate6 accepts it; empty or invalid dates become
        ' "0000".
        Mid(glfdetalhe, 347, 4) = If(IsDate6(snpRAIS("dtInicioAfast1").Value), Format6(snpRAIS("dtInicioAfast1").Value, "ddmm", 0, 0), "0000")
        Mid(glfdetalhe, 351, 4) = If(IsDate6(snpRAIS("dtFimAfast1").Value), Format6(snpRAIS("dtFimAfast1").Value, "ddmm", 0, 0), "0000")

        Mid(glfdetalhe, 355, 2) = Format6(snpRAIS("cdmtAfast2").Value, "00", 0, 0)

        Mid(glfdetalhe, 357, 4) = If(IsDate6(snpRAIS("dtInicioAfast2").Value), Format6(snpRAIS("dtInicioAfast2").Value, "ddmm", 0, 0), "0000")
        Mid(glfdetalhe, 361, 4) = If(IsDate6(snpRAIS("dtFimAfast2").Value), Format6(snpRAIS("dtFimAfast2").Value, "ddmm", 0, 0), "0000")

        Mid(glfdetalhe, 365, 2) = Format6(snpRAIS("cdmtAfast3").Value, "00", 0, 0)
        Mid(glfdetalhe, 367, 4) = If(IsDate6(snpRAIS("dtInicioAfast3").Value), Format6(snpRAIS("dtInicioAfast3").Value, "ddmm", 0, 0), "0000")
        Mid(glfdetalhe, 371, 4) = If(IsDate6(snpRAIS("dtFimAfast3").Value), Format6(snpRAIS("dtFimAfast3").Value, "ddmm", 0, 0), "0000")

        ' The total absence count takes three digits at 375 to 377, just before the rescission
        ' amounts.
        Mid(glfdetalhe, 375, 3) = Format6(snpRAIS("qtTotalAfast").Value, "000", 0, 0)

        ' glbItemSelect is reused here as a flag. It starts empty, and only a qualifying dismissal
        ' sets it to "1", which switches on the rescission amounts.
        glbItemSelect = ""
        ' The flag can only be set when a valid dismissal date supplied a month earlier in this
        ' method.
        If glfMesDesligamento > 0 Then
            If glfInAcerto Then
                ' Dismissal codes 30 and 31 qualify only for a transferred employee whose branch
                ' code for the dismissal month matches cdFilial. An employee who was not
                ' transferred never sets the flag with these codes.
                If glfcdDesligamento = 30 Or glfcdDesligamento = 31 Then

                    If glfTransferido = 1 Then
                        If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMesDesligamento * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                            glbItemSelect = "1"
                        End If
                    End If

                Else
                    ' For other codes, a transferred employee needs a matching branch code for the
                    ' dismissal month. Anyone else needs the dismissal month within the period
                    ' months.
                    If glfTransferido = 1 Then
                        If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMesDesligamento * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                            glbItemSelect = "1"
                        End If
                    Else
                        ' For example, a dismissal in June with a period from March to December
                        ' gives 6, which lies between 3 and 12, so the flag is set.
                        If glfMesDesligamento >= Month(glfDtInicioTrab) And glfMesDesligamento <= Month(glfdtFimTrab) Then
                            glbItemSelect = "1"
                        End If
                    End If
                End If
            Else
                ' Outside adjustment mode the same code rules apply, using the code and month read
                ' from snpRAIS.
                If glfcdDesligamento = 30 Or glfcdDesligamento = 31 Then

                    If glfTransferido = 1 Then
                        If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMesDesligamento * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                            glbItemSelect = "1"
                        End If
                    End If

                Else
                    If glfTransferido = 1 Then
                        If Val(Mid(glfDadosTransferidos(glfApontador).campo11, glfMesDesligamento * 3 - 2, 3)) = snpRAIS("cdFilial").Value Then
                            glbItemSelect = "1"
                        End If
                    Else
                        If glfMesDesligamento >= Month(glfDtInicioTrab) And glfMesDesligamento <= Month(glfdtFimTrab) Then
                            glbItemSelect = "1"
                        End If
                    End If
                End If
            End If
        End If

        ' When the flag is set, eight rescission fields from 378 to 423 are filled from the active
        ' source. Amounts are times 100 in 8-digit masks, and the quantities are plain 2-digit
        ' counts.
        If glbItemSelect = "1" Then
            If glfInAcerto Then
                ' An EOF source row gives 0 for each field rather than reading a missing row.
                Mid(glfdetalhe, 378, 8) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlFeriasIndenizadas").Value * 100, 0), "00000000", 0, 0)
                Mid(glfdetalhe, 386, 8) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlBancoHoras").Value * 100, 0), "00000000", 0, 0)
                ' The quantity fields are not multiplied by 100, because they hold counts rather
                ' than money.
                Mid(glfdetalhe, 394, 2) = Format6(If(snpAcerto.EOF = False, snpAcerto("qtBancoHoras").Value, 0), "00", 0, 0)

                Mid(glfdetalhe, 396, 8) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlDissidioColetivo").Value * 100, 0), "00000000", 0, 0)
                Mid(glfdetalhe, 404, 2) = Format6(If(snpAcerto.EOF = False, snpAcerto("qtDissidioColetivo").Value, 0), "00", 0, 0)

                Mid(glfdetalhe, 406, 8) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlGratificacoes").Value * 100, 0), "00000000", 0, 0)
                Mid(glfdetalhe, 414, 2) = Format6(If(snpAcerto.EOF = False, snpAcerto("qtGratificacoes").Value, 0), "00", 0, 0)

                Mid(glfdetalhe, 416, 8) = Format6(If(snpAcerto.EOF = False, snpAcerto("VlMultaRescisao").Value * 100, 0), "00000000", 0, 0)
            Else
                ' Outside adjustment mode the same eight fields, with the same widths and scaling,
                ' are read from snpWk.
                Mid(glfdetalhe, 378, 8) = Format6(If(snpWk.EOF = False, snpWk("VlFeriasIndenizadas").Value * 100, 0), "00000000", 0, 0)
                Mid(glfdetalhe, 386, 8) = Format6(If(snpWk.EOF = False, snpWk("VlBancoHoras").Value * 100, 0), "00000000", 0, 0)
                Mid(glfdetalhe, 394, 2) = Format6(If(snpWk.EOF = False, snpWk("qtBancoHoras").Value, 0), "00", 0, 0)

                Mid(glfdetalhe, 396, 8) = Format6(If(snpWk.EOF = False, snpWk("VlDissidioColetivo").Value * 100, 0), "00000000", 0, 0)
                Mid(glfdetalhe, 404, 2) = Format6(If(snpWk.EOF = False, snpWk("qtDissidioColetivo").Value, 0), "00", 0, 0)

                Mid(glfdetalhe, 406, 8) = Format6(If(snpWk.EOF = False, snpWk("VlGratificacoes").Value * 100, 0), "00000000", 0, 0)
                Mid(glfdetalhe, 414, 2) = Format6(If(snpWk.EOF = False, snpWk("qtGratificacoes").Value, 0), "00", 0, 0)

                Mid(glfdetalhe, 416, 8) = Format6(If(snpWk.EOF = False, snpWk("VlMultaRescisao").Value * 100, 0), "00000000", 0, 0)
            End If
        Else
            ' Without a qualifying dismissal, every rescission amount and quantity field is
            ' zero-filled, so nothing from a previous line remains in these positions.
            Mid(glfdetalhe, 378, 8) = "00000000"
            Mid(glfdetalhe, 386, 8) = "00000000"
            Mid(glfdetalhe, 394, 2) = "00"

            Mid(glfdetalhe, 396, 8) = "00000000"
            Mid(glfdetalhe, 404, 2) = "00"

            Mid(glfdetalhe, 406, 8) = "00000000"
            Mid(glfdetalhe, 414, 2) = "00"

            Mid(glfdetalhe, 416, 8) = "00000000"
        End If


        Mid(glfdetalhe, 424, 1) = "2" 'Tipo da Chave de Fundo de Garantia
        Mid(glfdetalhe, 424, 5) = Space(4)


    End Sub


End Class
