' Validates each cell edit in the trgMovimento grid against the row array LocMovimento, which it
' also updates as the data behind the grid. The edited column picks the branch: absence code (1),
' situation letter (3), start date (4), end date (5), day count (6) and four hour columns (7 to
' 10). Each branch either rejects the edit with a message and Cancel = True, or writes normalised
' values back into LocMovimento(Row), often recomputing dtFim from dtInicio and a day count. The
' branches rely on shared globals: the work schedule and branch codes, glbDtRef, the assessment
' window dates and glbRetorno. Most paths end by refreshing the row and resetting the mouse
' pointer, and exceptions are shown through a translated error message.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods


Partial Public Class clrMovimentoFalta
    Inherits SULibrary.SUControlador


#Region " Eventos do Grid "

    ''' <summary>
    ''' Value and Cancel are ByRef, so the caller sees both the verdict and any rewrite of the typed
    ''' text. Value can be uppercased, zero-filled or reformatted to "0.00". Early Exit Sub paths
    ''' skip the row refresh and the mouse-pointer reset at Continuacao, while Exit Select paths
    ''' still reach them.
    ''' </summary>
    Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean)

        ' Loop index reused by every duplicate and overlap scan in the column branches.
        Dim cont As Short
        Dim sTexto As String = ""
        Dim dt As Date
        ' Holds a running, late-bound sum of the hour text of other rows that share this row's
        ' start date, for the daily-hours limit checks in columns 4 and 7.
        Dim outrasHorasLancadasDia As Object = Nothing
        ' Monthly hours of the work schedule from funEscalaHorasMes. It is later divided by 30 to
        ' get a per-day allowance.
        Dim numeroHorasEscala As Short
        ' Counts the other rows found on the same start date. The daily-hours limit only applies
        ' when this count is at least one.
        Dim nrOutrasHorasLancadasDia As Short
        ' Receives the rescission date text from BuscaInformacaoFuncionario. An empty string is
        ' treated as having no rescission, and every rescission check is skipped.
        Dim wInRescisao As String = ""

        ' Nothing is validated or refreshed when supValidaCampo rejects the grid state.
        If supValidaCampo(trgMovimento) Then
            Try
                ' Rows whose trimmed Status is "Sim" bypass every column check, but they still
                ' fall through to the refresh at Continuacao.
                If Trim(LocMovimento(Row).Status) <> "Sim" Then
                    ' Columns without a Case here (for example 0 and 2) are accepted as typed and
                    ' only trigger the refresh.
                    Select Case Col

                        Case 1

                            ' Re-entering the same absence code leaves at once, so the lookup and
                            ' column-style changes below do not run twice.
                            If LocMovimento(Row).CdAusencia = value Then
                                Exit Sub
                            End If

                            If Trim(value) <> "" Then

                                ' CShort throws on non-numeric text or on values beyond the Short
                                ' range. The Catch block at the end then reports the translated
                                ' error instead of the "not registered" message.
                                sTexto = ProcuraAusencia(CShort(value))


                                ' An empty description from ProcuraAusencia means the code is not
                                ' registered. In that case the row keeps its previous code and
                                ' description.
                                If Trim(sTexto) <> "" Then

                                    LocMovimento(Row).CdAusencia = value
                                    LocMovimento(Row).dsAusencia = sTexto


                                Else
                                    supSMsgBox("Falta não Cadastrada.", vbExclamation)
                                    Cancel = True
                                    ' Jumps straight to the refresh, skipping the zero-code
                                    ' handling that follows.
                                    GoTo Continuacao


                                End If
                            End If

                            ' Reached for a blank value, or for code 0 when ProcuraAusencia
                            ' returned a description for it. Such a row is forced to situation H
                            ' with a whole-number nrDias.
                            If (Val(value) = 0) Then

                                LocMovimento(Row).INSITUACAO = "H"
                                ' Column 6 gets one style and columns 7 to 10 another. This is the
                                ' same combination the column 3 branch applies for situations H
                                ' and S, so both paths leave the grid in the same state.
                                trgMovimento.set_ColumnStyle(6, 8226)
                                ' Keeps the existing day count but rewrites it through the
                                ' whole-number mask "0".
                                LocMovimento(Row).nrDias = Format6(LocMovimento(Row).nrDias, "0", 0, 0)
                                trgMovimento.set_ColumnStyle(7, 18)
                                trgMovimento.set_ColumnStyle(8, 18)
                                trgMovimento.set_ColumnStyle(9, 18)
                                trgMovimento.set_ColumnStyle(10, 18)


                                ' Moves focus to the next cell after the row has been reshaped as
                                ' an H row.
                                modRotinas.SendKeys("{TAB}", False)
                            End If


                        ' Situation letter column. The letter decides which later columns are
                        ' editable, whether dtInicio must fall on day 01, and how dtFim is
                        ' derived.
                        Case 3

                            'quando a linha já foi criada e já tem valor

                            If LocMovimento(Row).INSITUACAO = value Then
                                ' The comparison happens before uppercasing, so typing "h" over an
                                ' existing "H" does not leave here and runs the full branch.
                                Exit Sub
                            End If

                            ' Uppercasing first lets lowercase letters pass the allowed-set test
                            ' below.
                            value = UCase(value)

                            ' Only I, D, H, M and S are accepted. A blank also fails this test, so
                            ' it is refused with the mandatory-field message and Exit Select goes
                            ' on to the refresh.
                            If Not (Trim(value) = "I" Or Trim(value) = "D" Or Trim(value) = "H" Or Trim(value) = "M" Or Trim(value) = "S") Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf value = "" Then
                                Exit Sub
                            End If


                            ' A row without an absence code may only be in hours mode. Any other
                            ' letter is replaced by H after the message, without cancelling the
                            ' edit.
                            If Val(LocMovimento(Row).CdAusencia) = 0 Then
                                If UCase(value) <> "H" Then
                                    supSMsgBox("Opção para Repouso Perdido deve ser em Horas.", vbExclamation)
                                    value = "H"
                                End If
                            End If

                            If value = "M" Or value = "I" Or value = "S" Then
                                If IsDate6(LocMovimento(Row).dtInicio) Then
                                    If Day(CDate(LocMovimento(Row).dtInicio)) <> 1 Then
                                        If value = "S" Then
                                            supSMsgBox("Para a situação 'Horas sem Perdas', o dia do campo Data Início deve ser 01, considerando que deverá ser informado o total de horas do mês.", vbExclamation)
                                        Else
                                            supSMsgBox("Para as situações 'Movimento Horas' e 'Informado', o dia do campo Data Início deve ser 01.", vbExclamation)
                                        End If


                                        LocMovimento(Row).dtInicio = "01" + "/" + Format6(LocMovimento(Row).dtInicio, "mm/yyyy", 0, 0)
                                    Else
                                        ' This Else pairs with the day test, so a start date
                                        ' already on day 01 is replaced by day 01 of glbDtRef's
                                        ' month. A date in another month therefore moves to the
                                        ' reference month. When dtInicio is not a date at all,
                                        ' nothing changes here.
                                        LocMovimento(Row).dtInicio = "01" + "/" + Format6(glbDtRef, "mm/yyyy", 0, 0)
                                    End If
                                End If
                            End If
                            ' Stored only after normalisation, so a letter forced to H above is
                            ' what the row keeps.
                            LocMovimento(Row).INSITUACAO = value

                            ' D rows keep a positive nrHorasDiurnas re-masked as "0.00", or "0.00"
                            ' if not positive. They also zero the other three hour fields, so only
                            ' day-hours survive a switch to D.
                            If UCase(value) = "D" Then
                                trgMovimento.set_ColumnStyle(6, 34)
                                trgMovimento.set_ColumnStyle(7, 8210)

                                If Val(LocMovimento(Row).nrHorasDiurnas) > 0 Then
                                    LocMovimento(Row).nrHorasDiurnas = Format6(LocMovimento(Row).nrHorasDiurnas, "0.00", 0, 0)
                                Else
                                    LocMovimento(Row).nrHorasDiurnas = Format6(0, "0.00", 0, 0)
                                End If


                                trgMovimento.set_ColumnStyle(8, 8210)
                                LocMovimento(Row).nrHorasNoturnas = Format6(0, "0.00", 0, 0)
                                trgMovimento.set_ColumnStyle(9, 8210)
                                LocMovimento(Row).nrHorasExcedeDiurnas = Format6(0, "0.00", 0, 0)
                                trgMovimento.set_ColumnStyle(10, 8210)
                                LocMovimento(Row).nrHorasExcedeNoturnas = Format6(0, "0.00", 0, 0)
                            ElseIf UCase(value) = "H" Or UCase(value) = "S" Then
                                trgMovimento.set_ColumnStyle(6, 8226)
                                LocMovimento(Row).nrDias = Format6(LocMovimento(Row).nrDias, "0", 0, 0)
                                trgMovimento.set_ColumnStyle(7, 18)
                                trgMovimento.set_ColumnStyle(8, 18)
                                trgMovimento.set_ColumnStyle(9, 18)
                                trgMovimento.set_ColumnStyle(10, 18)
                            ElseIf UCase(value) = "M" Then
                                If Not IsDate6(LocMovimento(Row).dtInicio) Then
                                    LocMovimento(Row).dtInicio = glbDtRef
                                End If

                                'Protege os campos do Grid da digitação de acordo com a ausência digitada

                                If ProcuraRefVerbaAusencia(LocMovimento(Row).CdAusencia) = "D" Then
                                    trgMovimento.set_ColumnStyle(7, 8226)
                                    If Val(LocMovimento(Row).nrHorasDiurnas) > 0 Then
                                        LocMovimento(Row).nrHorasDiurnas = Format6(LocMovimento(Row).nrHorasDiurnas, "0.00", 0, 0)
                                    Else
                                        LocMovimento(Row).nrHorasDiurnas = Format6(0, "0.00", 0, 0)
                                    End If

                                    trgMovimento.set_ColumnStyle(6, 34)
                                Else
                                    trgMovimento.set_ColumnStyle(7, 34)
                                    trgMovimento.set_ColumnStyle(6, 8226)
                                    'limpa a qtd de dias
                                    LocMovimento(Row).nrDias = Format6(0, "0", 0, 0)
                                End If
                                trgMovimento.set_ColumnStyle(8, 18)
                                trgMovimento.set_ColumnStyle(9, 18)
                                trgMovimento.set_ColumnStyle(10, 18)
                            Else
                                If Not IsDate6(LocMovimento(Row).dtInicio) Then
                                    LocMovimento(Row).dtInicio = glbDtRef
                                End If
                                'Protege os campos do Grid da digitação de acordo com a ausência digitada
                                If ProcuraRefVerbaAusencia(LocMovimento(Row).CdAusencia) = "D" Then
                                    trgMovimento.set_ColumnStyle(7, 8226)
                                    If Val(LocMovimento(Row).nrHorasDiurnas) > 0 Then
                                        LocMovimento(Row).nrHorasDiurnas = Format6(LocMovimento(Row).nrHorasDiurnas, "0.00", 0, 0)
                                    Else
                                        LocMovimento(Row).nrHorasDiurnas = Format6(0, "0.00", 0, 0)
                                    End If

                                    trgMovimento.set_ColumnStyle(6, 34)
                                Else
                                    trgMovimento.set_ColumnStyle(7, 34)
                                    trgMovimento.set_ColumnStyle(6, 8226)
                                    'limpa a qtd de dias
                                    LocMovimento(Row).nrDias = Format6(0, "0", 0, 0)
                                End If
                                trgMovimento.set_ColumnStyle(8, 18)
                                trgMovimento.set_ColumnStyle(9, 18)
                                trgMovimento.set_ColumnStyle(10, 18)
                            End If

                            If IsDate6(LocMovimento(Row).dtInicio) Then


                                If (UCase(LocMovimento(Row).INSITUACAO) = "H" Or UCase(LocMovimento(Row).INSITUACAO) = "M") And (Val(LocMovimento(Row).CdAusencia) > 0) Then


                                    dt = LocMovimento(Row).dtInicio

                                    ' funConverteDiasEscalaHoras turns the row's day-hours into a
                                    ' day count for this employee and contract, starting at
                                    ' dtInicio. The result lands in the shared glbRetorno.
                                    glbRetorno = funConverteDiasEscalaHoras(glfCdMatricula, Val(mskSqContrato.Text), Val(LocMovimento(Row).nrHorasDiurnas), CDate6(Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0)), dt)

                                    ' The end is the start plus count minus one. A count of 3 from
                                    ' day 10 gives day 12. A zero or non-numeric result makes a
                                    ' one-day span. An inclusive span longer than glcUltimoDiaMes
                                    ' is then refused.
                                    If Val(glbRetorno) > 0 Then
                                        LocMovimento(Row).dtFim = DateAdd6("d", Val(glbRetorno) - 1, LocMovimento(Row).dtInicio)
                                    Else
                                        LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                    End If

                                    'Consiste a qtd de dias permitidos
                                    If (DateDiff6("d", LocMovimento(Row).dtInicio, LocMovimento(Row).dtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) > glcUltimoDiaMes Then
                                        supSMsgBox("Dias Faltas não pode ser Maior que " & glcUltimoDiaMes & "!", vbExclamation)
                                        Cancel = True
                                    End If
                                ElseIf (UCase(LocMovimento(Row).INSITUACAO) = "I" Or UCase(LocMovimento(Row).INSITUACAO) = "S") Then
                                    If Trim(LocMovimento(Row).dtFim) = "" Then
                                        LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                    End If
                                End If
                            End If
                        Case 4

                            ' Val reads only leading digits, so a date typed as dd/mm/yyyy counts
                            ' as present whenever its day part is nonzero.
                            If Trim(value) = "" Or Val(value) = 0 Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf Not IsDate6(value) Then
                                supSMsgBox("Data de Início inválida!", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf modGPLIB.VerificarDataValida(value, True) = False Then
                                'Ao sair do campo foi verificado se a data é válida.
                                Cancel = True
                                Exit Select
                            ElseIf (LocMovimento(Row).INSITUACAO = "M" Or LocMovimento(Row).INSITUACAO = "I" Or LocMovimento(Row).INSITUACAO = "S") AndAlso Day(CDate(value)) <> 1 Then
                                If LocMovimento(Row).INSITUACAO = "S" Then
                                    supSMsgBox("Para a situação 'Horas sem Perdas', o dia do campo Data Início deve ser 01, considerando que deverá ser informado o total de horas do mês.", vbExclamation)
                                Else
                                    supSMsgBox("Para as situações 'Movimento Horas' e 'Informado', o dia do campo Data Início deve ser 01.", vbExclamation)
                                End If

                                Cancel = True
                                Exit Select
                            ElseIf (Format6(value, "yyyy/mm/dd", 0, 0) >= Format6(glfDataInicioApuracao, "yyyy/mm/dd", 0, 0) And Format6(value, "yyyy/mm/dd", 0, 0) <= Format6(glfDataFimApuracao, "yyyy/mm/dd", 0, 0)) Then
                                'Verifica se a data digitada está no intervalo de apuração
                                If VerificaCalculoFechado(True, 9) Then
                                    ' Dates are compared as yyyy/mm/dd text, which sorts in
                                    ' calendar order. A start date inside the assessment window is
                                    ' refused when VerificaCalculoFechado(True, 9) returns true.
                                    Cancel = True
                                    Exit Select
                                End If
                            ElseIf Not chkAfastVencidos.Checked And Format6(value, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                                ' Part of the same ElseIf chain, so this runs only for dates
                                ' outside the assessment window. Dates before glbDtRef are allowed
                                ' only when chkAfastVencidos is checked.
                                supSMsgBox("Datas Vencidas Marcar opção Faltas Vencidas!", vbExclamation)
                                Cancel = True
                                Exit Select
                            End If

                            'Consiste movimento já informado
                            For cont = 1 To UBound6(LocMovimento, 1) Step 1

                                ' A duplicate is another row, scanned from index 1, with the same
                                ' absence code and the same start-date text.
                                If LocMovimento(cont).CdAusencia = LocMovimento(Row).CdAusencia And LocMovimento(cont).dtInicio = value And cont <> Row Then
                                    supSMsgBox("Movimento já informado!", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If
                            Next

                            'Consiste outro movimento, já informado, numa dada data
                            If LocMovimento(Row).INSITUACAO = "D" Then
                                ' A D row may not start inside any other row's dtInicio to dtFim
                                ' span, whatever that row's situation is.
                                For cont = 1 To UBound6(LocMovimento, 1) Step 1
                                    If ((Format6(value, "yyyymmdd", 0, 0) >= Format6(LocMovimento(cont).dtInicio, "yyyymmdd", 0, 0)) And (Format6(value, "yyyymmdd", 0, 0) <= Format6(LocMovimento(cont).dtFim, "yyyymmdd", 0, 0)) And cont <> Row) Then
                                        supSMsgBox("Outro movimento já informado nesta data!", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                Next
                            End If
                            If LocMovimento(Row).INSITUACAO = "H" Then
                                ' An H row only clashes with D rows. Other H rows on the same date
                                ' are handled by the daily-hours sum below instead.
                                For cont = 1 To UBound6(LocMovimento, 1) Step 1
                                    If ((Format6(value, "yyyymmdd", 0, 0) >= Format6(LocMovimento(cont).dtInicio, "yyyymmdd", 0, 0)) And (Format6(value, "yyyymmdd", 0, 0) <= Format6(LocMovimento(cont).dtFim, "yyyymmdd", 0, 0)) And (LocMovimento(cont).INSITUACAO = "D") And cont <> Row) Then
                                        supSMsgBox("Outro movimento já informado nesta data!", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                Next

                                'Consiste se já foi lançado total de horas
                                'para o dia
                                'Obtem total de horas já lançadas
                                outrasHorasLancadasDia = 0
                                ' Daily limit for H rows: the schedule is generated for the typed
                                ' date and the monthly hours are spread over 30 days. With 240
                                ' monthly hours the allowance is 8.00. If other rows on that date
                                ' already hold 6.00, this row may carry at most 2.00.
                                nrOutrasHorasLancadasDia = 0

                                ' Builds the calendar for the typed date so that funEscalaHorasMes
                                ' reads the schedule that applies to it.
                                Calendario_A0_GeraEscala(value, glfCdEscalaTrabalho, glfCdFilial, glfNrSequenciaIndicador, False, True)
                                Calendario_A0_HrsEscala(glfCdEscalaTrabalho)

                                'Número de horas de jornada de trabalho
                                numeroHorasEscala = funEscalaHorasMes(glfCdEscalaTrabalho)

                                For i = 1 To UBound6(LocMovimento, 1) Step 1
                                    If LocMovimento(i).dtInicio = value And Row <> i Then
                                        outrasHorasLancadasDia = outrasHorasLancadasDia + LocMovimento(i).nrHorasDiurnas
                                        nrOutrasHorasLancadasDia = nrOutrasHorasLancadasDia + 1
                                    End If
                                Next
                                ' A row alone on its date skips this limit, since at least one
                                ' other row on the same date is required before the comparison can
                                ' cancel.
                                If Format6((numeroHorasEscala / 30) - outrasHorasLancadasDia, "0.00", 0, 0) < LocMovimento(Row).nrHorasDiurnas And nrOutrasHorasLancadasDia >= 1 Then
                                    supSMsgBox("A soma das horas lançadas para este dia, ultrapassam a escala de horas diária.", vbInformation + vbOKOnly)
                                    Cancel = True
                                    ' Exit Sub here skips the row refresh at Continuacao.
                                    Exit Sub

                                End If
                            End If

                            'Consiste funcionário afastado no período
                            If Afastamento(glfCdMatricula, mskSqContrato.Text, value) Then
                                ' Afastamento checks only the single typed date. The day-count
                                ' branch uses AfastamentoFalta over the whole span.
                                supSMsgBox("Funcionário afastado neste período.", vbExclamation)
                                Cancel = True
                                Exit Select
                            End If


                            'Consiste data início menor que admissão
                            If Format6(value, "YYYYMMDD", 0, 0) < Format6(glfDtAdmissao, "YYYYMMDD", 0, 0) Then
                                ' Compared as YYYYMMDD text, so the order is chronological
                                ' regardless of the typed format.
                                supSMsgBox("Data Início menor que a data de admissão do funcionário.", vbExclamation)
                                Cancel = True
                                Exit Select
                            End If


                            'Consiste período de férias
                            If LeituraProgramacaoFerias(glfCdMatricula, mskSqContrato.Text, value, value, False) Then
                                ' With the global permission flag set, the user may confirm a
                                ' vacation overlap once. The row's inPermiteFaltaFerias then
                                ' suppresses the question on later edits. Without the flag, any
                                ' overlap is refused.
                                If GlfinPermiteFaltaAfastFerias <> False Then
                                    If LocMovimento(Row).inPermiteFaltaFerias = False Then
                                        If supFMsgBox("Funcionário de Férias neste período. Confirma o Lançamento?", vbYesNo + vbQuestion, 0) = vbNo Then
                                            Cancel = True
                                            Exit Select
                                        Else
                                            LocMovimento(Row).inPermiteFaltaFerias = True
                                        End If
                                    End If
                                Else
                                    supSMsgBox("Funcionário de Férias neste período!", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If
                            End If
                            ' Re-read from the employee record on every validation, so a
                            ' rescission recorded meanwhile is seen.
                            wInRescisao = BuscaInformacaoFuncionario(glfCdMatricula, Val(mskSqContrato.Text), "dtRescisao")

                            ' A start date on or after the rescission date is refused. Only a
                            ' passing date reaches the assignment to the row.
                            If (wInRescisao <> "" AndAlso (Format6(value, "yyyymmdd", 0, 0) >= Format6(wInRescisao, "yyyymmdd", 0, 0))) Then
                                supSMsgBox("Data Início não pode ser maior que data de rescisão.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            Else
                                'Guarda no array
                                LocMovimento(Row).dtInicio = value

                                ' The calendar is regenerated for the accepted date, so the
                                ' worked-day lookup and the later hour conversions use that date.
                                Calendario_A0_GeraEscala(value, glfCdEscalaTrabalho, glfCdFilial, glfNrSequenciaIndicador, False, True)
                                Calendario_A0_HrsEscala(glfCdEscalaTrabalho)


                                'Consiste se a data início é um dia trabalhado
                                If LocMovimento(Row).INSITUACAO = "D" Or LocMovimento(Row).INSITUACAO = "H" Then
                                    ' Reads the generated calendar day for schedule, branch and
                                    ' sequence, with the date as a #mm/dd/yyyy# literal. If the
                                    ' recordset cannot be opened, the method leaves without
                                    ' refreshing.
                                    If Not supCreateRecordset("Select * from HistoricoCalendarioDia" & " where cdMatricula = 0" & "   and sqContrato =" & glfCdEscalaTrabalho & "   and dtAfastAusen =#" & Format6(value, "mm/dd/yyyy", 0, 0) & "#" & "   and tpCalendario =" & glfCdFilial & "   and nrsequenciaindicador =" & glfNrSequenciaIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.fgwTipoSnapShot, glbPlataforma) Then Exit Sub

                                    If Not glbSnapShot.EOF Then
                                        ' A holiday, or a day type other than "T", only produces a
                                        ' warning. The start date stays stored and the edit is not
                                        ' cancelled.
                                        If (glbSnapShot("inFeriado").Value = "S") Or (glbSnapShot("tpDia").Value <> "T") Then
                                            supSMsgBox("Data Início não é um dia trabalhado!", vbExclamation)
                                        End If
                                    End If
                                    ' Closed only inside this D/H block, where it was opened.
                                    glbSnapShot.Close()
                                End If
                            End If

                            ' Rows without an absence code always cover a single day.
                            If Val(LocMovimento(Row).CdAusencia) = 0 Then
                                LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                            End If

                            ' Same hours-to-days derivation as the column 3 branch, using the
                            ' newly stored start date.
                            If (UCase(LocMovimento(Row).INSITUACAO) = "H" Or UCase(LocMovimento(Row).INSITUACAO) = "M") And (Val(LocMovimento(Row).CdAusencia) > 0) Then

                                'Determina a qtd de dias
                                dt = LocMovimento(Row).dtInicio

                                glbRetorno = funConverteDiasEscalaHoras(glfCdMatricula, Val(mskSqContrato.Text), Val(LocMovimento(Row).nrHorasDiurnas), CDate6(Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0)), dt)

                                If Val(glbRetorno) > 0 Then
                                    LocMovimento(Row).dtFim = DateAdd6("d", Val(glbRetorno) - 1, LocMovimento(Row).dtInicio)
                                Else
                                    LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                End If

                                'Consiste a qtd de dias permitidos
                                If (DateDiff6("d", LocMovimento(Row).dtInicio, LocMovimento(Row).dtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) > glcUltimoDiaMes Then
                                    supSMsgBox("Dias Faltas não pode ser Maior que " & glcUltimoDiaMes & "!", vbExclamation)
                                    Cancel = True
                                End If

                            ElseIf (UCase(LocMovimento(Row).INSITUACAO) = "I" Or UCase(LocMovimento(Row).INSITUACAO) = "S") Then
                                If Trim(LocMovimento(Row).dtFim) = "" Then
                                    LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                End If
                            End If


                        ' End-date column. This branch only enforces the rescission rule and does
                        ' not write LocMovimento itself.
                        Case 5

                            'data fim

                            wInRescisao = BuscaInformacaoFuncionario(glfCdMatricula, Val(mskSqContrato.Text), "dtRescisao")

                            If wInRescisao <> "" Then
                                ' Here an end date equal to the rescission date is refused. The
                                ' day-count branch only refuses an end strictly after it.
                                If (Format6(value, "yyyy/mm/dd", 0, 0) >= Format6(wInRescisao, "yyyy/mm/dd", 0, 0)) Then
                                    supSMsgBox("Data Fim não pode ser maior ou igual que data de rescisão.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If

                        ' Day-count column. A start date and a nonzero count are required. The
                        ' count then drives dtFim, the duplicate, overlap, window, vacation, leave
                        ' and rescission checks, and finally the day-hours value.
                        Case 6

                            If Not IsDate6(LocMovimento(Row).dtInicio) Then
                                supSMsgBox("Informe Data Início", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf Val(value) = 0 Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Select
                            End If
                            ' Day-hours are cleared first so that they are rebuilt from the count
                            ' further down.
                            LocMovimento(Row).nrHorasDiurnas = Format6(0, "0.00", 0, 0)

                            ' Without the days rule, the calendar for the start date is generated
                            ' here so that VerificaEscala below has a schedule to read.
                            If glfInRegraFaltasDias = False Then

                                Calendario_A0_GeraEscala(LocMovimento(Row).dtInicio, glfCdEscalaTrabalho, glfCdFilial, glfNrSequenciaIndicador, False, True)
                                Calendario_A0_HrsEscala(glfCdEscalaTrabalho)
                            End If

                            If Val(value) > 0 Then
                                ' Five days from day 10 end on day 14.
                                LocMovimento(Row).dtFim = DateAdd6("d", Val(value) - 1, LocMovimento(Row).dtInicio)
                            Else
                                LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                            End If


                            'Consiste movimento já informado
                            If LocMovimento(Row).INSITUACAO = "D" Or LocMovimento(Row).INSITUACAO = "H" Then
                                ' The duplicate and overlap checks apply only to D and H rows.
                                For cont = 1 To UBound6(LocMovimento, 1) Step 1
                                    If (LocMovimento(cont).dtInicio = LocMovimento(Row).dtInicio) And (LocMovimento(cont).CdAusencia = LocMovimento(Row).CdAusencia) And cont <> Row Then
                                        supSMsgBox("Movimento já informado!", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                Next


                                'Consiste outro movimento, já informado, numa dada data
                                If LocMovimento(Row).INSITUACAO = "D" Then
                                    For cont = 1 To UBound6(LocMovimento, 1) Step 1
                                        ' Two spans overlap when the other start is on or before
                                        ' this end and the other end is on or after this start.
                                        ' Spans of days 10 to 14 and 14 to 16 clash on day 14.
                                        If ((Format6(LocMovimento(cont).dtInicio, "yyyymmdd", 0, 0) <= Format6(LocMovimento(Row).dtFim, "yyyymmdd", 0, 0)) And (Format6(LocMovimento(cont).dtFim, "yyyymmdd", 0, 0) >= Format6(LocMovimento(Row).dtInicio, "yyyymmdd", 0, 0)) And cont <> Row) Then
                                            supSMsgBox("Outro movimento já informado nesta data!", vbExclamation)
                                            Cancel = True
                                            Exit Select
                                        End If
                                    Next
                                End If
                            End If

                            'Consiste se a data final está no intervalo de apuração
                            If (Format6(LocMovimento(Row).dtFim, "yyyy/mm/dd", 0, 0) >= Format6(glfDataInicioApuracao, "yyyy/mm/dd", 0, 0) And Format6(LocMovimento(Row).dtFim, "yyyy/mm/dd", 0, 0) <= Format6(glfDataFimApuracao, "yyyy/mm/dd", 0, 0)) Then
                                ' This uses the derived end date, whereas the start-date column
                                ' tests the start.
                                If VerificaCalculoFechado(True, 9) Then
                                    Cancel = True
                                    Exit Select
                                End If
                            End If

                            'Consiste período de férias
                            If LeituraProgramacaoFerias(glfCdMatricula, mskSqContrato.Text, LocMovimento(Row).dtInicio, LocMovimento(Row).dtFim, False) Then
                                ' The vacation check covers the whole span from dtInicio to dtFim,
                                ' with the same once-per-row confirmation as the start-date
                                ' column.
                                If GlfinPermiteFaltaAfastFerias <> False Then
                                    If LocMovimento(Row).inPermiteFaltaFerias = False Then
                                        If supFMsgBox("Funcionário de Férias neste período. Confirma o Lançamento?", vbYesNo + vbQuestion, 0) = vbNo Then
                                            Cancel = True
                                            Exit Select
                                        Else
                                            LocMovimento(Row).inPermiteFaltaFerias = True
                                        End If
                                    End If
                                Else
                                    supSMsgBox("Funcionário de Férias neste período!", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If
                            End If

                            'Consiste funcionário afastado no período
                            If AfastamentoFalta(glfCdMatricula, mskSqContrato.Text, LocMovimento(Row).dtInicio, LocMovimento(Row).dtFim) Then
                                supSMsgBox("Funcionário afastado neste período.", vbExclamation)
                                Cancel = True
                                Exit Select
                            End If

                            'Consiste total de dias
                            If Not (LocMovimento(Row).INSITUACAO = "I" Or LocMovimento(Row).INSITUACAO = "S") Then
                                If (DateDiff6("d", LocMovimento(Row).dtInicio, LocMovimento(Row).dtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) > glcUltimoDiaMes Then
                                    supSMsgBox("Dias Faltas não pode ser Maior que " & glcUltimoDiaMes & "!", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If

                            End If

                            'Consiste número de dias
                            wInRescisao = BuscaInformacaoFuncionario(glfCdMatricula, Val(mskSqContrato.Text), "dtRescisao")

                            If wInRescisao <> "" Then
                                ' An end on the rescission day itself passes here. Exit Sub skips
                                ' the refresh.
                                If (Format6(LocMovimento(Row).dtFim, "YYYY/MM/DD", 0, 0) > Format6(wInRescisao, "YYYY/MM/DD", 0, 0)) Then
                                    supSMsgBox("Número de dias ultrapassa a data de rescisão!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If

                            'Consiste limite de dias
                            zzzVerificaQuantidadeLimiteFaltas(LocMovimento(Row).CdAusencia, CDate6(LocMovimento(Row).dtInicio), CDate6(LocMovimento(Row).dtFim))


                            LocMovimento(Row).nrDias = value
                            If Not (LocMovimento(Row).INSITUACAO = "I" Or LocMovimento(Row).INSITUACAO = "S") Then

                                LocMovimento(Row).nrDias = Format6(value, "0", 0, 0)
                                LocMovimento(Row).nrHorasDiurnas = Format6(0, "0.00", 0, 0)
                                LocMovimento(Row).nrHorasNoturnas = Format6(0, "0.00", 0, 0)
                                LocMovimento(Row).nrHorasExcedeDiurnas = Format6(0, "0.00", 0, 0)
                                LocMovimento(Row).nrHorasExcedeNoturnas = Format6(0, "0.00", 0, 0)
                            End If

                            If glfInRegraFaltasDias Then
                                ' With the days rule, ApuraHorasEscala returns hours for the whole
                                ' count. Otherwise VerificaEscala returns the per-day day-hours of
                                ' the schedule on the start date.
                                glfNrHorasDia = ApuraHorasEscala(glfCdEscalaTrabalho, CDate6(LocMovimento(Row).dtInicio), value)
                            Else
                                glfNrHorasDia = VerificaEscala(glfCdMatricula, mskSqContrato.Text, "Dia", Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0))
                            End If
                            'Mov. Digitalizado
                            If UCase(LocMovimento(Row).INSITUACAO) = "D" Or UCase(LocMovimento(Row).INSITUACAO) = "M" Then
                                If glfInRegraFaltasDias = True Then
                                    ' Without the days rule, the total is days times daily hours.
                                    ' For example, 3 days at 8.00 hours gives "24.00".
                                    LocMovimento(Row).nrHorasDiurnas = Format6(glfNrHorasDia, "0.00", 0, 0)
                                Else
                                    LocMovimento(Row).nrHorasDiurnas = Format6(CDbl(value) * glfNrHorasDia, "0.00", 0, 0)
                                End If


                            End If


                            If LocMovimento(Row).INSITUACAO = "D" Or LocMovimento(Row).INSITUACAO = "H" Then
                                ' Verifica_Intervalos_Grid returns "OK" or the message text to
                                ' show.
                                sTexto = Verifica_Intervalos_Grid(Row)
                                If sTexto <> "OK" Then
                                    supSMsgBox(sTexto, vbExclamation)
                                    Cancel = True
                                End If

                            End If
                        ' Day-hours column. The value is normalised to "0.00" form and checked for
                        ' minutes. It must fit the daily allowance and then drives nrDias and
                        ' dtFim for H and M rows.
                        Case 7

                            If LocMovimento(Row).nrHorasDiurnas = value Then
                                Exit Sub
                            End If

                            If Not IsDate6(LocMovimento(Row).dtInicio) Then
                                supSMsgBox("Informe Data Início", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf value = "" Then
                                ' A blank entry becomes "0", so later steps always work with a
                                ' number.
                                value = "0"
                            End If


                            'Consiste movimento já informado
                            If LocMovimento(Row).INSITUACAO = "D" Or LocMovimento(Row).INSITUACAO = "H" Then
                                ' The duplicate and overlap checks mirror the day-count column.
                                ' Here an H row clashes only with D rows whose span touches its
                                ' own.
                                For cont = 1 To UBound6(LocMovimento, 1) Step 1
                                    If (LocMovimento(cont).CdAusencia = LocMovimento(Row).CdAusencia) And (LocMovimento(cont).dtInicio = LocMovimento(Row).dtInicio) And cont <> Row Then
                                        supSMsgBox("Movimento já informado!", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                Next


                                'Consiste outro movimento, já informado, numa dada data
                                If LocMovimento(Row).INSITUACAO = "H" Then
                                    For cont = 1 To UBound6(LocMovimento, 1) Step 1
                                        If ((Format6(LocMovimento(cont).dtInicio, "yyyymmdd", 0, 0) <= Format6(LocMovimento(Row).dtFim, "yyyymmdd", 0, 0)) And (Format6(LocMovimento(cont).dtFim, "yyyymmdd", 0, 0) >= Format6(LocMovimento(Row).dtInicio, "yyyymmdd", 0, 0)) And cont <> Row And (LocMovimento(cont).INSITUACAO = "D")) Then
                                            supSMsgBox("Outro movimento já informado nesta data!", vbExclamation)
                                            Cancel = True
                                            Exit Select
                                        End If
                                    Next


                                End If
                            End If

                            'Consiste horas
                            If Trim(value) = "" Then
                                LocMovimento(Row).nrHorasDiurnas = Format6(0, "0.00", 0, 0)
                            Else
                                'converte a parte decimal para o padrão
                                value = Format6(value, "0.00", 0, 0)

                                'Verifica se o campo DECIMAL não contém minutos MAIORES QUE 59
                                If Not VerbaTipoProcessoMovimentoDecimal("M", LocMovimento(Row).CdAusencia, value) Then
                                    supSMsgBox("A parte decimal representa os minutos, portanto deve ser menor do que 60!", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If

                                LocMovimento(Row).nrHorasDiurnas = Format6(value, "0.00", 0, 0)

                                ' Blank companion hour fields are defaulted so that every hour
                                ' field holds numeric text.
                                If Trim(LocMovimento(Row).nrHorasNoturnas) = "" Then
                                    LocMovimento(Row).nrHorasNoturnas = Format6(0, "0.00", 0, 0)
                                End If
                                If Trim(LocMovimento(Row).nrHorasExcedeDiurnas) = "" Then
                                    LocMovimento(Row).nrHorasExcedeDiurnas = Format6(0, "0.00", 0, 0)
                                End If
                                If Trim(LocMovimento(Row).nrHorasExcedeNoturnas) = "" Then
                                    LocMovimento(Row).nrHorasExcedeNoturnas = Format6(0, "0.00", 0, 0)
                                End If
                            End If

                            'Consiste se já foi lançado total de horas
                            'para o dia
                            'Obtem total de horas já lançadas
                            outrasHorasLancadasDia = 0
                            nrOutrasHorasLancadasDia = 0

                            ' The daily-hours limit repeats the start-date column's calculation,
                            ' but compares the typed hours against the allowance left after other
                            ' rows on the same date.
                            Calendario_A0_GeraEscala(LocMovimento(Row).dtInicio, glfCdEscalaTrabalho, glfCdFilial, glfNrSequenciaIndicador, False, True)
                            Calendario_A0_HrsEscala(glfCdEscalaTrabalho)

                            'Número de horas de jornada de trabalho
                            numeroHorasEscala = funEscalaHorasMes(glfCdEscalaTrabalho)

                            For i = 1 To UBound6(LocMovimento, 1) Step 1
                                If LocMovimento(i).dtInicio = LocMovimento(Row).dtInicio And Row <> i Then
                                    outrasHorasLancadasDia = outrasHorasLancadasDia + LocMovimento(i).nrHorasDiurnas
                                    nrOutrasHorasLancadasDia = nrOutrasHorasLancadasDia + 1
                                End If
                            Next
                            If Format6((numeroHorasEscala / 30) - outrasHorasLancadasDia, "0.00", 0, 0) < value And nrOutrasHorasLancadasDia >= 1 Then
                                supSMsgBox("A soma das horas lançadas para este dia, ultrapassam a escala de horas diária.", vbInformation + vbOKOnly)
                                Cancel = True
                                ' Exit Sub here skips the refresh.
                                Exit Sub
                            End If

                            If (UCase(LocMovimento(Row).INSITUACAO) = "H" Or UCase(LocMovimento(Row).INSITUACAO) = "M") And (Val(LocMovimento(Row).CdAusencia) > 0) Then

                                'Determina a qtd de dias
                                dt = CDate6(Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0))

                                ' Unlike columns 3 and 4, the converted day count is stored in
                                ' nrDias itself. It then sets dtFim, for example a count of 2 from
                                ' day 10 ends on day 11.
                                LocMovimento(Row).nrDias = funConverteDiasEscalaHoras(glfCdMatricula, Val(mskSqContrato.Text), value, CDate6(Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0)), dt)

                                If Val(LocMovimento(Row).nrDias) > 0 Then
                                    LocMovimento(Row).dtFim = DateAdd6("d", Val(LocMovimento(Row).nrDias) - 1, LocMovimento(Row).dtInicio)
                                Else
                                    LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                End If

                                'Consiste a qtd de dias permitidos
                                If (DateDiff6("d", LocMovimento(Row).dtInicio, LocMovimento(Row).dtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) > glcUltimoDiaMes Then
                                    supSMsgBox("Dias Faltas não pode ser Maior que " & glcUltimoDiaMes & "!", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If

                            ElseIf (UCase(LocMovimento(Row).INSITUACAO) = "I" Or UCase(LocMovimento(Row).INSITUACAO) = "S") Then
                                If Trim(LocMovimento(Row).dtFim) = "" Then
                                    LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                End If
                            End If

                            'Consiste limite de dias
                            zzzVerificaQuantidadeLimiteFaltas(LocMovimento(Row).CdAusencia, CDate6(LocMovimento(Row).dtInicio), CDate6(LocMovimento(Row).dtFim))

                            ' Intervals are validated only after nrDias and dtFim reflect the new
                            ' hours.
                            If LocMovimento(Row).INSITUACAO = "D" Or LocMovimento(Row).INSITUACAO = "H" Then
                                sTexto = Verifica_Intervalos_Grid(Row)
                                If sTexto <> "OK" Then
                                    supSMsgBox(sTexto, vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If
                            End If

                            'Consiste funcionário afastado no período
                            If AfastamentoFalta(glfCdMatricula, mskSqContrato.Text, LocMovimento(Row).dtInicio, LocMovimento(Row).dtFim) Then
                                supSMsgBox("Funcionário afastado neste período.", vbExclamation)
                                ' On a leave overlap, the end date is pulled back to the start
                                ' before the edit is cancelled.
                                LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                Cancel = True
                            End If

                        ' Night-hours column. It shares the blank-to-zero, minutes and I/S
                        ' end-date handling of columns 9 and 10. It differs only in the
                        ' VerificaEscala mode used for the cap and in the field written.
                        Case 8

                            If LocMovimento(Row).nrHorasNoturnas = value Then
                                Exit Sub
                            End If

                            If Not IsDate6(LocMovimento(Row).dtInicio) Then
                                supSMsgBox("Informe Data Início", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf value = "" Then
                                value = Format6(0, "0.00", 0, 0)
                            End If

                            'Consiste horas
                            If Trim(value) = "" Then
                                LocMovimento(Row).nrHorasNoturnas = Format6(0, "0.00", 0, 0)
                            Else
                                'converte a parte decimal para o padrão
                                value = Format6(value, "0.00", 0, 0)

                                'Verifica se o campo DECIMAL não contém minutos MAIORES QUE 59
                                If Not VerbaTipoProcessoMovimentoDecimal("M", LocMovimento(Row).CdAusencia, value) Then
                                    supSMsgBox("A parte decimal representa os minutos, portanto deve ser menor do que 60 !", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If

                                If LocMovimento(Row).INSITUACAO <> "I" And LocMovimento(Row).INSITUACAO <> "S" Then
                                    glfNrHorasDia = VerificaEscala(glfCdMatricula, mskSqContrato.Text, "Not", Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0))
                                    If value > glfNrHorasDia Then
                                        supSMsgBox("Número de horas inválido!", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                End If

                                '-----------------------------------------------
                                'Verifica se o movimento já foi gerado na folha
                                '-----------------------------------------------
                                If Format6(LocMovimento(Row).dtInicio, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    ' Movements from a month before glbDtRef's month are compared
                                    ' as yyyy/mm text. Once ArrayAnterior holds a positive,
                                    ' different value, the change is refused.
                                    If (ArrayAnterior(cont).nrHorasNoturnas <> value And Val(ArrayAnterior(cont).nrHorasNoturnas) > 0) Then
                                        supSMsgBox("Não é permitido alterar  Movimento Falta  com Mês/Ano menor que da Folha", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                End If

                                LocMovimento(Row).nrHorasNoturnas = Format6(value, "0.00", 0, 0)
                            End If

                            If (UCase(LocMovimento(Row).INSITUACAO) = "I" Or UCase(LocMovimento(Row).INSITUACAO) = "S") Then
                                If Trim(LocMovimento(Row).dtFim) = "" Then
                                    LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                End If
                            End If

                        ' Day-overtime column, capped through VerificaEscala in "Dia Excede" mode.
                        Case 9


                            If LocMovimento(Row).nrHorasExcedeDiurnas = value Then
                                Exit Sub
                            End If

                            If Not IsDate6(LocMovimento(Row).dtInicio) Then
                                supSMsgBox("Informe Data Início", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf value = "" Then
                                value = Format6(0, "0.00", 0, 0)
                            End If

                            'Consiste horas
                            If Trim(value) = "" Then
                                LocMovimento(Row).nrHorasExcedeDiurnas = Format6(0, "0.00", 0, 0)
                            Else

                                'converte a parte decimal para o padrão
                                value = Format6(value, "0.00", 0, 0)

                                'Verifica se o campo DECIMAL não contém minutos MAIORES QUE 59
                                If Not VerbaTipoProcessoMovimentoDecimal("M", LocMovimento(Row).CdAusencia, value) Then
                                    supSMsgBox("A parte decimal representa os minutos, portanto deve ser menor do que 60 !", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If

                                If LocMovimento(Row).INSITUACAO <> "I" And LocMovimento(Row).INSITUACAO <> "S" Then
                                    glfNrHorasDia = VerificaEscala(glfCdMatricula, mskSqContrato.Text, "Dia Excede", Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0))
                                    If value > glfNrHorasDia Then
                                        supSMsgBox("Número de horas inválido.", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                End If

                                '-----------------------------------------------
                                'Verifica se o movimento já foi gerado na folha
                                '-----------------------------------------------
                                If Format6(LocMovimento(Row).dtInicio, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    ' Applies the same past-month rule as the night-hours column
                                    ' to the day-overtime value held in ArrayAnterior.
                                    If (ArrayAnterior(cont).nrHorasExcedeDiurnas <> value And Val(ArrayAnterior(cont).nrHorasExcedeDiurnas) > 0) Then
                                        supSMsgBox("Não é permitido alterar  Movimento Falta  com Mês/Ano menor que da Folha", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                End If

                                LocMovimento(Row).nrHorasExcedeDiurnas = Format6(value, "0.00", 0, 0)
                            End If

                            If (UCase(LocMovimento(Row).INSITUACAO) = "I" Or UCase(LocMovimento(Row).INSITUACAO) = "S") Then
                                If Trim(LocMovimento(Row).dtFim) = "" Then
                                    LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                End If
                            End If

                        ' Night-overtime column, capped through VerificaEscala in "Not Excede"
                        ' mode. It is the last hour column, so it also enforces that some hours
                        ' exist.
                        Case 10

                            If LocMovimento(Row).nrHorasExcedeNoturnas = value Then
                                Exit Sub
                            End If

                            If Not IsDate6(LocMovimento(Row).dtInicio) Then
                                supSMsgBox("Informe Data Início", vbExclamation)
                                Cancel = True
                                Exit Select
                            ElseIf value = "" Then
                                value = Format6(0, "0.00", 0, 0)
                            End If

                            'Consiste horas
                            If Trim(value) = "" Then
                                LocMovimento(Row).nrHorasExcedeNoturnas = Format6(0, "0.00", 0, 0)
                            Else

                                'converte a parte decimal para o padrão
                                value = Format6(value, "0.00", 0, 0)

                                'Verifica se o campo DECIMAL não contém minutos MAIORES QUE 59
                                If Not VerbaTipoProcessoMovimentoDecimal("M", LocMovimento(Row).CdAusencia, value) Then
                                    supSMsgBox("A parte decimal representa os minutos, portanto deve ser menor do que 60 !", vbExclamation)
                                    Cancel = True
                                    Exit Select
                                End If

                                If LocMovimento(Row).INSITUACAO <> "I" And LocMovimento(Row).INSITUACAO <> "S" Then
                                    glfNrHorasDia = VerificaEscala(glfCdMatricula, mskSqContrato.Text, "Not Excede", Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy", 0, 0))
                                    If value > glfNrHorasDia Then
                                        supSMsgBox("Número de horas inválido.", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                End If

                                '-----------------------------------------------
                                'Verifica se o movimento já foi gerado na folha
                                '-----------------------------------------------
                                If Format6(LocMovimento(Row).dtInicio, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    ' Applies the same past-month rule to the night-overtime value
                                    ' held in ArrayAnterior.
                                    If (ArrayAnterior(cont).nrHorasExcedeNoturnas <> value And Val(ArrayAnterior(cont).nrHorasExcedeNoturnas) > 0) Then
                                        supSMsgBox("Não é permitido alterar  Movimento Falta  com Mês/Ano menor que da Folha", vbExclamation)
                                        Cancel = True
                                        Exit Select
                                    End If
                                End If

                                LocMovimento(Row).nrHorasExcedeNoturnas = Format6(value, "0.00", 0, 0)
                            End If

                            If UCase(LocMovimento(Row).INSITUACAO) = "I" Or UCase(LocMovimento(Row).INSITUACAO) = "S" Then
                                If Trim(LocMovimento(Row).dtFim) = "" Then
                                    LocMovimento(Row).dtFim = LocMovimento(Row).dtInicio
                                End If
                            End If

                            ' At least one of the four hour fields of the current grid row must be
                            ' positive. Otherwise the edit is cancelled and supVoltaCampo returns
                            ' focus to the field.
                            If Not (LocMovimento(trgMovimento.RowIndex).nrHorasDiurnas > 0 Or LocMovimento(trgMovimento.RowIndex).nrHorasNoturnas > 0 Or LocMovimento(trgMovimento.RowIndex).nrHorasExcedeDiurnas > 0 Or LocMovimento(trgMovimento.RowIndex).nrHorasExcedeNoturnas > 0) Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Call supVoltaCampo(trgMovimento)
                            End If

                    End Select
                End If
' Exit Select paths and the GoTo from column 1 land here, so the row is redrawn and the pointer
' reset. Exit Sub paths never reach it.
Continuacao:

                trgMovimento.Refresh(Row)

                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            Catch Ex As Exception
                ' Any runtime error in the branches, such as a failed CShort or date conversion,
                ' is reported as a critical message. Cancel is not set on this path.
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            End Try

        End If

    End Sub

#End Region

End Class
