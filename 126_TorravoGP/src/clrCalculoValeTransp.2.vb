' Builds a day-by-day calendar for the month of PDtApura from the employee's work scale and then
' counts the "T" days that holidays, admission, rescission, suspension, vacation, leave and
' absences take away. The results go into class-level counters and glfQtCedido. All data comes
' from sncFuncionario (the current employee), the parameter record snpDistinto and the "chkIn"
' switches. MatrizCalendario is built first and copied into MatrizCalendario_2, which every later
' count reads. The leave step can rewrite "T" days to "N" before the absence step counts. Any
' database failure sets glfAbortaCalculo, logs through CriticaCalendario and leaves the routine
' early.
Imports SULibrary.SUMensagem
Imports SULibrary.SUConstantes

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Imports GP.Comum.modComum
Imports VBLibrary.VB6Basic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Calendario
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' PDtApura is treated as the first day of the month being calculated. Its last day is found as
    ''' PDtApura plus one month minus one day, so 01/02/2024 yields 29/02/2024. The routine writes
    ''' shared state only: MatrizCalendario, MatrizCalendario_2, glfNrDiasUteisTotal,
    ''' glfFeriadoDesc, the admission, rescission and suspension counters, glfFeriasDesc,
    ''' glfAfastDesc, glfNrDiasAfast, glfFaltaDesc, glfNrDiasFalta, glfQtCedido and the
    ''' glfDtInicioPeriodo/glfDtFimPeriodo strings. Callers check glfAbortaCalculo afterwards.
    ''' </summary>
    Private Sub ApuraDistinto(PDtApura As Object)
        Dim I As Short
        Dim nrDiaAux As Short
        Dim nrDiaSemana As Short
        Dim glfDtAux As Short
        ' These three locals are reused as first-day, last-day and spill-over day numbers
        ' throughout. They are reassigned before each use and hold no meaning from one section to
        ' the next.
        Dim glfQtDiasIntervalo As Short
        Dim glfQtDiasFeriasM As Short
        Dim glfQtDiasAfastM As Short
        Dim snpWork2 As VBLibrary.DAORecordset

        ' Month and year of PDtApura are cached once the scale exists. The scale-change loop
        ' further down rebuilds dates from them with DateSerial.
        Dim glfMesAplic As Short
        Dim glfAnoAplic As Short

        ' Holds "01/mm/yyyy" for the month last handed to Carrega_MatrizCalendario_2. Each later
        ' section compares against it so the work calendar is not reloaded twice for the same
        ' shifted month.
        Dim glfDtAuxIF As String = ""

        'Cria o calendário do mês
        Redim6(MatrizCalendario, 0, Day(DateAdd6("d", -1, DateAdd6("m", 1, PDtApura))))

        ' glfQtCedido is only ever added to by the leave and absence sections below. Zeroing it
        ' here keeps one employee's total from carrying into the next call.
        glfQtCedido = 0

        'Zera o calendário do mês
        For I = 0 To UBound6(MatrizCalendario, 1)
            ' Every slot, including index 0, is cleared first. A day with no pattern character
            ' then reads as "" rather than a value left over from a previous employee.
            MatrizCalendario(I).tpDia.Value = ""
        Next I

        'Carrega Escala une com FC só pode ter uma
        If Not supCreateRecordset("SELECT * " & vbNewLine &
                             "  FROM Escala" & vbNewLine &
                             " WHERE cdEscala = " & sncFuncionario!cdEscalaTrabalho.Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableType, glbPlataforma, snpEscala2) Then
            ' Without the scale no day can be classified, so the calculation is flagged as
            ' aborted. The routine returns before any counter is touched beyond glfQtCedido.
            glfAbortaCalculo = True
            CriticaCalendario("Erro Acesso tabela Escala " & sncFuncionario!cdEscalaTrabalho.Value & " da  Matricula " & sncFuncionario!cdMatricula.Value)
            Exit Sub
        End If

        ' An empty result means the employee's scale code has no row. This is treated like an
        ' access error: abort flag set, message logged, early exit.
        If snpEscala2.EOF Then
            glfAbortaCalculo = True
            CriticaCalendario("Escala " & sncFuncionario!cdEscalaTrabalho.Value & " não encontrada" & " da  Matricula " & sncFuncionario!cdMatricula.Value)
            Exit Sub
        Else
            glfMesAplic = Month(PDtApura)
            glfAnoAplic = Year(PDtApura)
            For I = 1 To UBound6(MatrizCalendario, 1)
                ' The pattern position comes from the date's numeric value modulo the scale
                ' length, plus one. For example, a numeric value of 45383 with NrDias 7 gives
                ' 45383 Mod 7 = 2, then 3, so consecutive dates cycle through positions 1..NrDias.
                nrDiaSemana = (CInt(DateToDouble6(DateSerial(glfAnoAplic, glfMesAplic, I))) Mod CInt(snpEscala2!NrDias.Value)) + 1
                ' VB's Mod keeps the sign of the dividend, so a negative date value yields a
                ' negative remainder. Adding NrDias moves it back into range, e.g. -3 Mod 7 = -3,
                ' plus 1 is -2, plus 7 is 5.
                If nrDiaSemana < 0 Then
                    nrDiaSemana = nrDiaSemana + snpEscala2!NrDias.Value
                End If
                ' dsConteudo is read as fixed 33-character blocks, one per scale day, and only the
                ' first character of each block is kept as the day type. Position 3 therefore
                ' reads character 3*33-32 = 67.
                MatrizCalendario(I).tpDia.Value = Mid(snpEscala2!dsConteudo.Value, nrDiaSemana * 33 - 32, 1)
            Next I
        End If

        ' A second query fetches scale changes for the same matricula and contract whose start or
        ' end date falls inside the month. Those rows overwrite part of the calendar built from
        ' the default scale. Dates are written as #mm/dd/yyyy# literals.
        If Not supCreateRecordset("SELECT Escala.NrDias, Escala.DsConteudo, MovimentoEscala.DtInicio, MovimentoEscala.DtFim" & vbNewLine &
                     "  FROM Funcionario, MovimentoEscala, Escala" & vbNewLine &
                     " WHERE MovimentoEscala.CdEscala = Escala.CdEscala" & vbNewLine &
                     "   AND Funcionario.CdMatricula  = MovimentoEscala.CdMatricula" & vbNewLine &
                     "   AND Funcionario.SqContrato   = MovimentoEscala.SqContrato" & vbNewLine &
                     "   AND Funcionario.CdMatricula  = " & sncFuncionario!cdMatricula.Value & vbNewLine &
                     "   AND Funcionario.SqContrato   = " & sncFuncionario!sqContrato.Value & vbNewLine &
                     "   AND (" & vbNewLine &
                     "          (" & vbNewLine &
                     "             MovimentoEscala.DtInicio BETWEEN #" & Format6(PDtApura, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                     "                                          AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDtApura)), "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                     "          )" & vbNewLine &
                     "          OR  " & vbNewLine &
                     "          (" & vbNewLine &
                     "             MovimentoEscala.DtFim BETWEEN #" & Format6(PDtApura, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                     "                                       AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDtApura)), "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                     "          )" & vbNewLine &
                     "       )", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableType, glbPlataforma, snpWork) Then
            ' The label jumped to is the next statement, so the change-overwrite loop runs whether
            ' or not the query call reported success.
            GoTo TrataFcEscala2
        End If

TrataFcEscala2:
        ' Each scale change overwrites its own day range in MatrizCalendario, so when ranges
        ' overlap, the row read last wins.
        While snpWork.EOF = False
            ' Only the month number is compared here, not the year. A change starting in an
            ' earlier month is clamped to day 1.
            If Month(snpWork!dtInicio.Value) = Month(PDtApura) Then
                glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
            Else
                glfQtDiasIntervalo = 1
            End If
            ' A change ending after this month is clamped to the month's last day. Otherwise the
            ' range stops at the change's end day.
            If Month(snpWork!dtFim.Value) = Month(PDtApura) Then
                glfQtDiasFeriasM = Day(snpWork!dtFim.Value)
            Else
                glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, PDtApura)))
            End If

            ' Example: a change from 15/04 to 10/05 with April as PDtApura rewrites days 15..30
            ' using the other scale's NrDias and dsConteudo. Days 1..14 keep the default pattern.
            For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                nrDiaSemana = (CInt(DateToDouble6(DateSerial(glfAnoAplic, glfMesAplic, I))) Mod CInt(snpWork!NrDias.Value)) + 1
                MatrizCalendario(I).tpDia.Value = Mid(snpWork!dsConteudo.Value, nrDiaSemana * 33 - 32, 1)
            Next I

            snpWork.MoveNext()
        End While

        ' snpWork is closed here so the holiday, leave and absence sections can reopen it with
        ' their own queries.
        snpWork.Close()

        ' Cria uma matriz de trabalho para montar o intervalo, se existirem mais de uma mudança de intervalo no mês
        Redim6(MatrizCalendario_2, 0, 31)

        ' The working copy always has slots 0..31 whatever the month length, and they are cleared
        ' first. In a 30-day month, slot 31 stays "".
        For I = 0 To UBound6(MatrizCalendario_2, 1)
            MatrizCalendario_2(I).tpDia.Value = ""
        Next I

        ' Only days 0..last day are copied. From here on every deduction reads MatrizCalendario_2,
        ' never MatrizCalendario.
        For I = 0 To UBound6(MatrizCalendario, 1)
            MatrizCalendario_2(I).tpDia.Value = MatrizCalendario(I).tpDia.Value
        Next I

        ' Carrega os dias Uteis do Mes
        glfNrDiasUteisTotal = 0
        ' The period strings are temporarily set to the whole calendar month in dd/mm/yyyy form.
        ' Each later section overwrites them with its own interval.
        glfDtInicioPeriodo = Format6(PDtApura, "dd/mm/yyyy", 0, 0)
        glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDtApura)), "dd/mm/yyyy", 0, 0)

        ' The two strings match only when the month has one day. Otherwise the total counts every
        ' day whose type is "T".
        If glfDtInicioPeriodo = glfDtFimPeriodo Then
            glfNrDiasUteisTotal = 1
        Else
            ' glfNrDiasUteisTotal reads MatrizCalendario, which is the month after scale changes,
            ' before any later section marks days as "N".
            For I = Day(glfDtInicioPeriodo) To Day(glfDtFimPeriodo)
                If MatrizCalendario(I).tpDia.Value = "T" Then
                    glfNrDiasUteisTotal += 1
                End If
            Next I
        End If

        ' Carrega os feriados
        If chkInFeriado.Value = 1 Then
            ' inFeriadoDtDistinto chooses the base date: 0 uses glbDtRef, 1 uses glfDtRefDesconto,
            ' any other value uses PDtApura. This matches the Mensal, Ciclica and Folhas labels
            ' used in the vacation section.
            If snpDistinto!inFeriadoDtDistinto.Value = 0 Then
                glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ElseIf snpDistinto!inFeriadoDtDistinto.Value = 1 Then
                glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)
            Else
                glfDtInicioPeriodo = Format6(PDtApura, "dd/mm/yyyy", 0, 0)
            End If

            ' Carrega o primeiro Intervalo 
            If snpDistinto!NrDiaInicioFeriado.Value > 0 Then
                ' When NrDiaInicioFeriado is set, the interval starts on that day of the base
                ' month, the previous month (flag -1 on MesAnt) or the next month (flag -1 on
                ' MesSeg). MesAnt is tested first. The year is taken from the unshifted base date.
                If snpDistinto!inFeriadoDistintoMesAnt.Value = -1 Then
                    ' Example: base 10/06/2024 with NrDiaInicioFeriado 21 and the previous-month
                    ' flag set gives "21/05/2024".
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFeriado.Value & "/" &
                                         Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm", 0, 0) & "/" &
                                         Format6(glfDtInicioPeriodo, "yyyy", 0, 0)
                ElseIf snpDistinto!inFeriadoDistintoMesSeg.Value = -1 Then
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFeriado.Value & "/" &
                                         Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm", 0, 0) & "/" &
                                         Format6(glfDtInicioPeriodo, "yyyy", 0, 0)
                Else
                    ' Neither flag set keeps the base month and year and only replaces the day.
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFeriado.Value & "/" &
                                         Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                End If
            End If
            ' The interval is one month long, ending the day before the same day of the next
            ' month. "21/05/2024" therefore ends on "20/06/2024", and "01/06/2024" ends on
            ' "30/06/2024".
            glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)

            ' Verifica se o Dia Inicial do Intervalo esta no Mes Anterior
            glfDtAuxIF = ""
            ' A shifted interval needs a work calendar laid out for the shifted month.
            ' Carrega_MatrizCalendario_2 is called with both flags, and glfDtAuxIF records the
            ' month it was called for.
            If snpDistinto!inFeriadoDistintoMesAnt.Value = -1 Or snpDistinto!inFeriadoDistintoMesSeg.Value = -1 Then
                glfDtAuxIF = "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                Call Carrega_MatrizCalendario_2(snpDistinto!inFeriadoDistintoMesAnt.Value, snpDistinto!inFeriadoDistintoMesSeg.Value)
            End If

            ' Holidays are matched through the employee's CdFilial, so only holidays registered
            ' for that branch and dated inside the interval are returned.
            If Not supCreateRecordset("SELECT Feriado.DtFeriado" & vbNewLine &
                        "  FROM Funcionario, Feriado " & vbNewLine &
                        " WHERE Funcionario.CdFilial    = Feriado.CdFilial" & vbNewLine &
                        "   AND Funcionario.CdMatricula = " & sncFuncionario!cdMatricula.Value & vbNewLine &
                        "   AND Funcionario.SqContrato  = " & sncFuncionario!sqContrato.Value & vbNewLine &
                        "   AND (" & vbNewLine &
                        "          Feriado.DtFeriado BETWEEN #" & Format6(glfDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                        "                                AND #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                        "       )",
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableType, glbPlataforma, snpWork) Then
                ' A failed holiday read aborts the whole calculation, not just the holiday count.
                glfAbortaCalculo = True
                CriticaCalendario("Erro Acesso tabela Feriado")
                Exit Sub
            End If

            ' glfFeriadoDesc is recomputed from zero on every call in which holidays are enabled.
            glfFeriadoDesc = 0
            While snpWork.EOF = False
                ' Only the holiday's day number is used as the index. A holiday on 25/05 reads
                ' slot 25 of MatrizCalendario_2 and counts only if that slot holds "T".
                If MatrizCalendario_2(Day(snpWork!DtFeriado.Value)).tpDia.Value = "T" Then
                    glfFeriadoDesc += 1
                End If
                snpWork.MoveNext()
            End While

            'fecha snpwork
            snpWork.Close()
        End If

        'Carrega dias de Admissao e Rescisao
        glfQtDiasIntervalo = 0 ' admissão
        glfQtDiasFeriasM = 0   ' demissao
        glfQtDiasAfastM = 0    ' suspenso
        ' All six admission, rescission and suspension values start at zero. When the employee has
        ' none of these events in the month, the corresponding deduction stays 0.
        glfAdmissaoDesc = 0
        glfDemissaoDesc = 0
        glfSuspensoDesc = 0

        ' Admission days are only considered when the admission falls in the same year and month
        ' as PDtApura.
        If Format6(sncFuncionario!dtAdmissao.Value, "yyyy/mm", 0, 0) = Format6(PDtApura, "yyyy/mm", 0, 0) Then

            ' When a validity start date exists, the later of admission and validity start decides
            ' the first counted day.
            If IsDate6(sncFuncionario!dtInicioValidade.Value) Then

                ' Data Admissao é menor ou igual a data de Inicio de Validade
                If CDate6(sncFuncionario!dtInicioValidade.Value) <= CDate6(sncFuncionario!dtAdmissao.Value) Then

                    ' The admission day becomes the first day when admission falls in the month
                    ' being calculated. Example: admission 10/04 with validity 01/04 gives 10.
                    If Format6(sncFuncionario!dtAdmissao.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                        glfQtDiasIntervalo = Day(sncFuncionario!dtAdmissao.Value)
                    Else
                        glfQtDiasIntervalo = 0
                    End If

                    ' A reintegration in the same month replaces the admission day. Admission
                    ' 10/04 with reintegration 20/04 gives 20.
                    If IsDate6(sncFuncionario!dtreintegracao.Value) Then
                        If Format6(sncFuncionario!dtreintegracao.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                            glfQtDiasIntervalo = Day(sncFuncionario!dtreintegracao.Value)
                        End If
                    End If

                ElseIf Format6(sncFuncionario!dtInicioValidade.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                    ' Data Admissao é maior que a data de Inicio de Validade
                    glfQtDiasIntervalo = Day(sncFuncionario!dtInicioValidade.Value)
                Else
                    glfQtDiasIntervalo = 0
                End If

            Else

                ' Without a validity date the same rules apply using admission and then
                ' reintegration only.
                If Format6(sncFuncionario!dtAdmissao.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                    glfQtDiasIntervalo = Day(sncFuncionario!dtAdmissao.Value)
                Else
                    glfQtDiasIntervalo = 0
                End If

                If IsDate6(sncFuncionario!dtreintegracao.Value) Then
                    If Format6(sncFuncionario!dtreintegracao.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                        glfQtDiasIntervalo = Day(sncFuncionario!dtreintegracao.Value)
                    End If
                End If

            End If
        End If

        ' A rescission in the calculation month stores its day number. The count below uses it as
        ' the lower edge.
        If Format6(sncFuncionario!dtRescisao.Value, "yyyy/mm", 0, 0) = Format6(PDtApura, "yyyy/mm", 0, 0) Then
            glfQtDiasFeriasM = Day(sncFuncionario!dtRescisao.Value)
        End If

        glfAdmissaoDesc = 0
        ' Only admissions after day 1 deduct anything. The loop runs from glfQtDiasIntervalo up to
        ' Day(DoubleToDate6(glfQtDiasIntervalo)) and executes zero times when that bound is below
        ' the start.
        If glfQtDiasIntervalo > 1 Then
            For I = glfQtDiasIntervalo To Day(DoubleToDate6(glfQtDiasIntervalo))
                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                    glfAdmissaoDesc += 1
                End If
            Next I
        End If

        glfDemissaoDesc = 0
        ' The count walks from slot 31 down to the rescission day. Example: rescission on 28 in a
        ' 30-day month checks slots 31, 30, 29 and 28. Slot 31 is "", so at most days 28..30 add
        ' to glfDemissaoDesc.
        If glfQtDiasFeriasM > 0 Then
            For I = UBound6(MatrizCalendario_2, 1) To glfQtDiasFeriasM Step -1
                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                    glfDemissaoDesc += 1
                End If
            Next I
        End If

        glfQtDiasAfastM = 0
        glfSuspensoDesc = 0
        ' Suspension is processed only when dtFimSuspenso holds a date and inSuspenso is "S".
        If IsDate6(sncFuncionario!dtFimSuspenso.Value) And sncFuncionario!inSuspenso.Value = "S" Then
            glfQtDiasAfastM = 0

            ' Carrega a data de inicio de suspensão
            ' OBRIGATORIO PELA TELA
            If IsDate6(sncFuncionario!dtInicioValidade.Value) Then
                ' Data Admissao é menor ou igual a data de Inicio de Validade
                If CDate6(sncFuncionario!dtInicioValidade.Value) <= CDate6(sncFuncionario!dtFimSuspenso.Value) Then
                    If Format6(sncFuncionario!dtFimSuspenso.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                        ' The suspension is marked by the day after it ends. An end of 12/04
                        ' during April gives 13. An end in another month leaves 0.
                        glfQtDiasAfastM = Day(sncFuncionario!dtFimSuspenso.Value) + 1
                    Else
                        glfQtDiasAfastM = 0
                    End If
                ElseIf Format6(sncFuncionario!dtInicioValidade.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                    ' Data Admissao é maior que a data de Inicio de Validade
                    glfQtDiasAfastM = Day(sncFuncionario!dtInicioValidade.Value)
                Else
                    glfQtDiasAfastM = 0
                End If
            Else
                If Format6(sncFuncionario!dtFimSuspenso.Value, "mm/yyyy", 0, 0) = Format6(PDtApura, "mm/yyyy", 0, 0) Then
                    glfQtDiasAfastM = Day(sncFuncionario!dtFimSuspenso.Value) + 1
                Else
                    glfQtDiasAfastM = 0
                End If
            End If

            glfSuspensoDesc = 0
            ' glfQtDiasAfastM only gates whether the count runs. The loop range runs from day 1 to
            ' Day(DoubleToDate6(glfQtDiasIntervalo)), which uses the admission value set above.
            If glfQtDiasAfastM > 0 Then
                For I = 1 To Day(DoubleToDate6(glfQtDiasIntervalo))
                    If MatrizCalendario_2(I).tpDia.Value = "T" Then
                        glfSuspensoDesc += 1
                    End If
                Next I
            End If

        End If

        ' Carrega a férias 
        If chkInFerias.Value = 1 Then

            ' Verifica se o parametro esta por intervalo
            If snpDistinto!inFeriasDtDistinto.Value = 0 Then            'Mensal
                glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ElseIf snpDistinto!inFeriasDtDistinto.Value = 1 Then        'Ciclica
                glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)
            Else
                glfDtInicioPeriodo = Format6(PDtApura, "dd/mm/yyyy", 0, 0)     'Folhas
            End If

            ' Carrega o primeiro Intervalo 
            If snpDistinto!NrDiaInicioFerias.Value > 0 Then
                ' As in the holiday section, NrDiaInicioFerias replaces the day and the month can
                ' move back or forward one. Here month and year are taken together from the
                ' shifted date, so 10/01/2024 shifted back gives "dd/12/2023".
                If snpDistinto!inFeriasDistintoMesAnt.Value = -1 Then
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFerias.Value & "/" &
                                         Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                ElseIf snpDistinto!inFeriasDistintoMesSeg.Value = -1 Then
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFerias.Value & "/" &
                                         Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                Else
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFerias.Value & "/" &
                                         Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                End If
            End If

            ' The vacation interval likewise spans one month minus one day from its first day.
            glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)

            ' Verifica se o Dia Inicial do Intervalo esta no Mes Anterior
            If (snpDistinto!inFeriasDistintoMesAnt.Value = -1 Or snpDistinto!inFeriasDistintoMesSeg.Value = -1) AndAlso
                glfDtAuxIF <> "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0) Then
                ' The calendar is reloaded only when this section's shifted month differs from
                ' glfDtAuxIF. Holidays and vacations in the same shifted month share one load.
                glfDtAuxIF = "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                Call Carrega_MatrizCalendario_2(snpDistinto!inFeriasDistintoMesAnt.Value, snpDistinto!inFeriasDistintoMesSeg.Value)
            End If

            ' These two carry a spill-over range: glfDtAux 1 marks the second pass and
            ' glfQtDiasAfastM holds its last day.
            glfDtAux = 0
            glfQtDiasAfastM = 0

            ' Verifica o periodo de concessao
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                     "  from PeriodoConcessao" & vbNewLine &
                     " WHERE (" & vbNewLine &
                     "          PeriodoConcessao.CdMatricula    = " & sncFuncionario!cdMatricula.Value & vbNewLine &
                     "          AND PeriodoConcessao.SqContrato = " & sncFuncionario!sqContrato.Value & vbNewLine &
                     "       )" & vbNewLine &
                     "   And (" & vbNewLine &
                     "          (" & vbNewLine &
                     "             PeriodoConcessao.DtInicioConcessao BETWEEN #" & Format6(glfDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                     "                                                    AND #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                     "          )" & vbNewLine &
                     "          OR " & vbNewLine &
                     "          (" & vbNewLine &
                     "             PeriodoConcessao.DtFimConcessao BETWEEN #" & Format6(glfDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                     "                                                 AND #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                     "          )" & vbNewLine &
                     "       )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableType, glbPlataforma, snpWork2) Then
                ' The abort path for the concession table returns before snpWork2 is used.
                CriticaCalendario("Erro Acesso tabela PeriodoConcessão")
                glfAbortaCalculo = True
                Exit Sub
            End If

            ' Each concession period that starts or ends inside the interval adds its "T" days to
            ' glfFeriasDesc. That counter is never zeroed in this routine, so it accumulates
            ' across rows on top of its value on entry.
            While snpWork2.EOF = False

                glfDtAux = 0
                glfQtDiasAfastM = 0

                ' The row is first split by whether the concession starts in the interval's first
                ' month, then by whether the interval lies within one calendar month. The four
                ' branches below differ only in how the first and last day numbers are clamped.
                If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                    ' Interval inside one month, concession starting in another month: counting
                    ' begins on the interval's first day.
                    If Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                        If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        Else
                            If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork2!dtInicioConcessao.Value) < Day(glfDtInicioPeriodo) Then
                                    glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                                Else
                                    glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                                End If
                            End If
                        End If
                        ' An open-ended concession, or one ending in another month, runs to the
                        ' last day of the interval's first month. Otherwise it ends on its own day
                        ' or that last day, whichever is earlier.
                        If IsNull(snpWork2!dtFimConcessao.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            If Format6(snpWork2!dtFimConcessao.Value, "yyyy/mm", 0, 0) <> Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                            Else
                                If Day(snpWork2!dtFimConcessao.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasFeriasM = Day(snpWork2!dtFimConcessao.Value)
                                Else
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            End If
                        End If

                        ' Existe a possibilidade do range ser maior que o mês
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        ' Day numbers above slot 31 would be counted against slots 31, 30, … from
                        ' the top down, using nrDiaAux as a separate descending cursor.
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFeriasDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFeriasDesc += 1
                                End If
                            End If
                        Next I
                    Else
                        ' Interval crossing two months, concession starting outside the first
                        ' month: a start in the second month is capped at the interval's end day.
                        If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork2!dtInicioConcessao.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                                Else
                                    glfQtDiasIntervalo = Day(glfDtFimPeriodo)
                                End If
                            Else
                                glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                            End If
                        Else
                            If Day(snpWork2!dtInicioConcessao.Value) < Day(glfDtInicioPeriodo) Then
                                glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                            Else
                                glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                            End If
                        End If

                        ' For a crossing interval, the end is clamped against the first month's
                        ' last day or the interval's end day, depending on which month the
                        ' concession ends in.
                        If IsNull(snpWork2!dtFimConcessao.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            If Format6(snpWork2!dtFimConcessao.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork2!dtFimConcessao.Value) < Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))) Then
                                    glfQtDiasFeriasM = Day(snpWork2!dtFimConcessao.Value)
                                Else
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            Else
                                If Format6(snpWork2!dtFimConcessao.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                    If Day(snpWork2!dtFimConcessao.Value) < Day(glfDtFimPeriodo) Then
                                        glfQtDiasFeriasM = Day(snpWork2!dtFimConcessao.Value)
                                    Else
                                        glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                                    End If
                                Else
                                    glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                                End If
                            End If
                        End If

                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFeriasDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFeriasDesc += 1
                                End If
                            End If
                        Next I

                        If glfDtAux > 0 And glfDtAux > 0 Then
                            glfQtDiasIntervalo = glfDtAux
                            glfQtDiasFeriasM = glfQtDiasAfastM
                            nrDiaAux = UBound6(MatrizCalendario_2, 1)
                            For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                                If I > UBound6(MatrizCalendario_2, 1) Then
                                    If nrDiaAux > 0 Then
                                        If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                            glfFeriasDesc += 1
                                        End If
                                        nrDiaAux = nrDiaAux - 1
                                    End If
                                Else
                                    If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                        glfFeriasDesc += 1
                                    End If
                                End If
                            Next I
                        End If
                    End If
                Else
                    ' Concession starts in the interval's first month and the interval is one
                    ' calendar month: counting starts at the later of the concession start and
                    ' interval start.
                    If Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                        If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        ElseIf Day(snpWork2!dtInicioConcessao.Value) < Day(glfDtInicioPeriodo) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        Else
                            glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                        End If

                        ' An open-ended concession, or one ending in another month, runs to the
                        ' month's last day. Otherwise the earlier of its end day and the
                        ' interval's end day is used.
                        If IsNull(snpWork2!dtFimConcessao.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Format6(snpWork2!dtFimConcessao.Value, "yyyy/mm", 0, 0) <> Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Day(snpWork2!dtFimConcessao.Value) < Day(glfDtFimPeriodo) Then
                            glfQtDiasFeriasM = Day(snpWork2!dtFimConcessao.Value)
                        Else
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        End If

                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFeriasDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFeriasDesc += 1
                                End If
                            End If
                        Next I
                    Else
                        ' Concession starts in the first month of a two-month interval. The start
                        ' is clamped as in the other crossing branch.
                        If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Format6(snpWork2!dtInicioConcessao.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork2!dtInicioConcessao.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                                Else
                                    glfQtDiasIntervalo = Day(glfDtFimPeriodo)
                                End If
                            Else
                                glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                            End If
                        Else
                            If Day(snpWork2!dtInicioConcessao.Value) < Day(glfDtInicioPeriodo) Then
                                glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                            Else
                                glfQtDiasIntervalo = Day(snpWork2!dtInicioConcessao.Value)
                            End If
                        End If

                        ' When the concession ends in the interval's first month, counting stops
                        ' at its end day, capped at that month's last day.
                        If IsNull(snpWork2!dtFimConcessao.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Format6(snpWork2!dtFimConcessao.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Day(snpWork2!dtFimConcessao.Value) < Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))) Then
                                glfQtDiasFeriasM = Day(snpWork2!dtFimConcessao.Value)
                            Else
                                glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                            End If
                        ElseIf Format6(snpWork2!dtFimConcessao.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                            ' A concession ending in the interval's second month is split in two.
                            ' The first part runs to the end of the first month, and glfDtAux = 1
                            ' with glfQtDiasAfastM = end day sets up a second pass from day 1.
                            ' Example: interval 21/05-20/06 with concession 25/05-10/06 counts
                            ' days 25..31, then 1..10.
                            glfDtAux = 1
                            glfQtDiasAfastM = Day(snpWork2!dtFimConcessao.Value)
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Format6(snpWork2!dtFimConcessao.Value, "yyyy/mm", 0, 0) >= Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                            glfDtAux = 1
                            glfQtDiasAfastM = Day(glfDtFimPeriodo)
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        End If

                        glfNrDiasAfast = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        ' First pass: from the clamped start to the end of the first month, on
                        ' MatrizCalendario_2 slots.
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFeriasDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFeriasDesc += 1
                                End If
                            End If
                        Next I

                        ' Second pass: from day 1 (glfDtAux) to glfQtDiasAfastM. Both passes index
                        ' the same 31-slot calendar by day number.
                        If glfDtAux > 0 And glfDtAux > 0 Then
                            glfQtDiasIntervalo = glfDtAux
                            glfQtDiasFeriasM = glfQtDiasAfastM
                            nrDiaAux = UBound6(MatrizCalendario_2, 1)
                            For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                                If I > UBound6(MatrizCalendario_2, 1) Then
                                    If nrDiaAux > 0 Then
                                        If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                            glfFeriasDesc += 1
                                        End If
                                        nrDiaAux = nrDiaAux - 1
                                    End If
                                Else
                                    If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                        glfFeriasDesc += 1
                                    End If
                                End If
                            Next I
                        End If
                    End If
                End If

                ' The next concession row is handled with glfDtAux and glfQtDiasAfastM reset at
                ' the top of the loop.
                snpWork2.MoveNext()
            End While
            snpWork2.Close()
        End If

        ' Carrega Afastamentos graduado
        glfNrDiasAfast = 0
        ' glfNrDiasAfast is zeroed just above whether or not leave is enabled. With leave disabled
        ' it stays 0.
        If chkInAfastamento.Value = 1 Then

            ' Base date selection follows the same 0 / 1 / other rule as the holiday and vacation
            ' sections.
            If snpDistinto!inAfastamentoDtDistinto.Value = 0 Then
                glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ElseIf snpDistinto!inAfastamentoDtDistinto.Value = 1 Then
                glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)
            Else
                glfDtInicioPeriodo = Format6(PDtApura, "dd/mm/yyyy", 0, 0)
            End If

            ' Carrega o primeiro Intervalo 
            If snpDistinto!NrDiaInicioAfastamento.Value > 0 Then
                ' The shifted start keeps the unshifted base year, as in the holiday section.
                If snpDistinto!inAfastamentoDistintoMesAnt.Value = -1 Then
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioAfastamento.Value & "/" &
                                         Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm", 0, 0) & "/" &
                                         Format6(glfDtInicioPeriodo, "yyyy", 0, 0)
                ElseIf snpDistinto!inAfastamentoDistintoMesSeg.Value = -1 Then
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioAfastamento.Value & "/" &
                                         Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm", 0, 0) & "/" &
                                         Format6(glfDtInicioPeriodo, "yyyy", 0, 0)
                Else
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioAfastamento.Value & "/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                End If
            End If

            ' The leave interval ends one month minus one day after its start.
            glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)

            ' Verifica se o Dia Inicial do Intervalo esta no Mes Anterior
            If (snpDistinto!inAfastamentoDistintoMesAnt.Value = -1 Or snpDistinto!inAfastamentoDistintoMesSeg.Value = -1) AndAlso
                 glfDtAuxIF <> "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0) Then
                ' The calendar is reloaded only for a shifted month not already loaded by an
                ' earlier section.
                glfDtAuxIF = "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                Call Carrega_MatrizCalendario_2(snpDistinto!inAfastamentoDistintoMesAnt.Value, snpDistinto!inAfastamentoDistintoMesSeg.Value)
            End If

            glfDtAux = 0
            glfQtDiasAfastM = 0

            ' Leave rows are joined to their reason by CdAfastamento and sqIntervalo and kept only
            ' when inPerdeValeTransporte is "S". Intervals match when they start or end in the
            ' period, are open-ended and started by the period end, or span past the end after
            ' starting on or before it.
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  " FROM HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo" & vbNewLine &
                                  "WHERE (" & vbNewLine &
                                  "         (" & vbNewLine &
                                  "            HistoricoAfastamentoIntervalo.CdMatricula = " & sncFuncionario!cdMatricula.Value & vbNewLine &
                                  "         )" & vbNewLine &
                                  "         AND " & vbNewLine &
                                  "         (" & vbNewLine &
                                  "            HistoricoAfastamentoIntervalo.SqContrato  = " & sncFuncionario!sqContrato.Value & vbNewLine &
                                  "         )" & vbNewLine &
                                  "      )" & vbNewLine &
                                  "  AND (" & vbNewLine &
                                  "         HistoricoAfastamentoIntervalo.CdAfastamento  = MotivoAfastamentoIntervalo.cdAfastamento" & vbNewLine &
                                  "      )" & vbNewLine &
                                  "  AND (" & vbNewLine &
                                  "         HistoricoAfastamentoIntervalo.sqIntervalo    = MotivoAfastamentoIntervalo.sqIntervalo" & vbNewLine &
                                  "      )" & vbNewLine &
                                  "  AND (" & vbNewLine &
                                  "         (" & vbNewLine &
                                  "            HistoricoAfastamentoIntervalo.DtInicioIntervalo BETWEEN #" & Format6(glfDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                                  "                                                                AND #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                                  "         )" & vbNewLine &
                                  "         OR " & vbNewLine &
                                  "         (" & vbNewLine &
                                  "            HistoricoAfastamentoIntervalo.DtFimIntervalo BETWEEN #" & Format6(glfDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                                  "                                                             AND #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                                  "         )  " & vbNewLine &
                                  "         OR " & vbNewLine &
                                  "         (  " & vbNewLine &
                                  "            HistoricoAfastamentoIntervalo.DtFimIntervalo IS NULL" & vbNewLine &
                                  "            AND HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                                  "         )" & vbNewLine &
                                  "         OR " & vbNewLine &
                                  "         (" & vbNewLine &
                                  "            HistoricoAfastamentoIntervalo.DtFimIntervalo        >  #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                                  "            AND HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                                  "         )" & vbNewLine &
                                  "      )" & vbNewLine &
                                  "  AND MotivoAfastamentoIntervalo.inPerdeValeTransporte = """ & supDuplicaAspas("S") & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableType, glbPlataforma, snpWork) Then

                glfAbortaCalculo = True
                CriticaCalendario("Erro Acesso tabela Histórico Afastamento")
                Exit Sub
            End If

            ' glfAfastDesc is incremented without being zeroed in this routine, so it accumulates
            ' across rows and sections.
            While snpWork.EOF = False
                glfDtAux = 0
                glfQtDiasAfastM = 0

                ' For shifted intervals, rows are handled by a wrap-around walk instead of the
                ' month-split branches. When that walk finds at least one "T" day, the branches
                ' below are skipped for the row.
                If snpDistinto!inAfastamentoDistintoMesAnt.Value = -1 Or snpDistinto!inAfastamentoDistintoMesSeg.Value = -1 Then

                    glfQtDiasIntervalo = 0
                    glfQtDiasFeriasM = 0
                    glfDtAux = 0
                    glfQtDiasAfastM = 0

                    ' "yyyymmdd" strings compare chronologically, so a leave starting on or before
                    ' the period start is clamped to the period's first day.
                    If Format6(snpWork!dtInicioIntervalo.Value, "yyyymmDD", 0, 0) <= Format6(glfDtInicioPeriodo, "yyyymmDD", 0, 0) Then
                        glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                    Else
                        glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                    End If

                    ' Open-ended leave runs to the period's end day.
                    If IsNull(snpWork!dtFimIntervalo.Value) Then
                        glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                    Else
                        ' Leave ending on or after the period end stops at the period end day.
                        ' Leave ending in the end month that also began before the period takes
                        ' the first month's last day as the stop day. Any other leave stops on its
                        ' own end day.
                        If Format6(snpWork!dtFimIntervalo.Value, "yyyymmdd", 0, 0) >= Format6(glfDtFimPeriodo, "yyyymmdd", 0, 0) Then
                            glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                        ElseIf Format6(snpWork!dtFimIntervalo.Value, "yyyymmdd", 0, 0) <= Format6(glfDtFimPeriodo, "yyyymmdd", 0, 0) And
                                Format6(snpWork!dtFimIntervalo.Value, "mm", 0, 0) = Format6(glfDtFimPeriodo, "mm", 0, 0) And
                                Format6(snpWork!dtInicioIntervalo.Value, "yyyymmDD", 0, 0) <= Format6(glfDtInicioPeriodo, "yyyymmDD", 0, 0) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            glfQtDiasFeriasM = Day(snpWork!dtFimIntervalo.Value)
                        End If
                    End If

                    ' The walk starts at the first day and wraps from slot 31 to slot 1, stopping
                    ' after the end day. Example: interval 21/05-20/06 with leave from 01/05 and
                    ' no end walks slots 21..31, then 1..20.
                    I = glfQtDiasIntervalo
                    While I <> glfQtDiasFeriasM + 1

                        If I > UBound6(MatrizCalendario_2, 1) Then
                            I = 1
                        End If

                        If MatrizCalendario_2(I).tpDia.Value = "T" Then

                            glfAfastDesc += 1
                            ' Counted days are rewritten to "N". Later rows and the absence
                            ' section then no longer see these days as "T", so overlapping events
                            ' are not deducted twice.
                            MatrizCalendario_2(I).tpDia.Value = "N"
                        End If
                        I += 1
                    End While

                    ' glfNrDiasAfast is set to the running glfAfastDesc total. The jump goes
                    ' straight to the row advance, skipping the month-split logic.
                    If glfAfastDesc > 0 Then
                        glfNrDiasAfast = glfAfastDesc
                        GoTo TrataGraduadoId
                    End If
                End If

                ' The month-split branches for leave mirror the vacation ones, adding glfAfastDesc
                ' and, when the special process applies, glfNrDiasAfast.
                If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                    If Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                        If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        Else
                            If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtInicioIntervalo.Value) < Day(glfDtInicioPeriodo) Then
                                    glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                                Else
                                    glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                                End If
                            End If
                        End If
                        If IsNull(snpWork!dtFimIntervalo.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            If Format6(snpWork!dtFimIntervalo.Value, "yyyy/mm", 0, 0) <> Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                            Else
                                If Day(snpWork!dtFimIntervalo.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasFeriasM = Day(snpWork!dtFimIntervalo.Value)
                                Else
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            End If
                        End If

                        ' glfNrDiasAfast is reset per row, so the cedido lookup below sees only
                        ' this row's day count.
                        glfNrDiasAfast = 0
                        ' Existe a possibilidade do range ser maior que o mês
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfNrDiasAfast += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                ' Every "T" day adds one to glfAfastDesc. When glfProcessoEspVT01
                                ' and glfConsideraQtCedida are both true, it also adds one to
                                ' glfNrDiasAfast per glfMovimento entry whose campo1 matches this
                                ' leave's code.
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfAfastDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                            If glfMovimento(glfContaAfast).campo1 <> "" Then
                                                If glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value Then
                                                    glfNrDiasAfast += 1
                                                End If
                                            End If
                                        Next glfContaAfast
                                    End If
                                End If
                            End If
                        Next I
                        ' The first glfMovimento entry with the same code whose campo3..campo4
                        ' range contains glfNrDiasAfast adds its campo5 to glfQtCedido. For
                        ' example, 4 days against an entry with range 1..5 and campo5 2 adds 2. No
                        ' matching entry adds nothing.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasAfast > 0 Then
                            For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                If glfMovimento(glfContaAfast).campo1 <> "" Then
                                    If (glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value) AndAlso
                                       ((glfNrDiasAfast >= glfMovimento(glfContaAfast).campo3) And (glfNrDiasAfast <= glfMovimento(glfContaAfast).campo4)) Then
                                        glfQtCedido += glfMovimento(glfContaAfast).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaAfast
                        End If

                    Else
                        ' Crossing interval, leave starting outside its first month: a start
                        ' inside the second month is capped at the interval's end day.
                        If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtInicioIntervalo.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                                Else
                                    glfQtDiasIntervalo = Day(glfDtFimPeriodo)
                                End If
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                            End If
                        Else
                            If Day(snpWork!dtInicioIntervalo.Value) < Day(glfDtInicioPeriodo) Then
                                glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                            End If
                        End If
                        If IsNull(snpWork!dtFimIntervalo.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            If Format6(snpWork!dtFimIntervalo.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtFimIntervalo.Value) < Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))) Then
                                    glfQtDiasFeriasM = Day(snpWork!dtFimIntervalo.Value)
                                Else
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            Else
                                If Format6(snpWork!dtFimIntervalo.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                    If Day(snpWork!dtFimIntervalo.Value) < Day(glfDtFimPeriodo) Then
                                        glfQtDiasFeriasM = Day(snpWork!dtFimIntervalo.Value)
                                    Else
                                        glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                                    End If
                                Else
                                    glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                                End If
                            End If
                        End If

                        ' Count for the crossing branch, from the clamped start to the computed
                        ' end.
                        glfNrDiasAfast = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfNrDiasAfast += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfAfastDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                            If glfMovimento(glfContaAfast).campo1 <> "" Then
                                                If glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value Then
                                                    glfNrDiasAfast += 1
                                                End If
                                            End If
                                        Next glfContaAfast
                                    End If
                                End If
                            End If
                        Next I

                        If glfDtAux > 0 And glfDtAux > 0 Then
                            glfQtDiasIntervalo = glfDtAux
                            glfQtDiasFeriasM = glfQtDiasAfastM
                            nrDiaAux = UBound6(MatrizCalendario_2, 1)
                            For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                                If I > UBound6(MatrizCalendario_2, 1) Then
                                    If nrDiaAux > 0 Then
                                        If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                            glfNrDiasAfast += 1
                                        End If
                                        nrDiaAux = nrDiaAux - 1
                                    End If
                                Else
                                    If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                        glfAfastDesc += 1
                                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                            For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                                If glfMovimento(glfContaAfast).campo1 <> "" Then
                                                    If glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value Then
                                                        glfNrDiasAfast += 1
                                                    End If
                                                End If
                                            Next glfContaAfast
                                        End If
                                    End If
                                End If
                            Next I
                        End If
                        ' Same range lookup as above: one glfMovimento band per row, and the first
                        ' match wins.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasAfast > 0 Then
                            For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                If glfMovimento(glfContaAfast).campo1 <> "" Then
                                    If (glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value) AndAlso
                                       ((glfNrDiasAfast >= glfMovimento(glfContaAfast).campo3) And (glfNrDiasAfast <= glfMovimento(glfContaAfast).campo4)) Then
                                        glfQtCedido += glfMovimento(glfContaAfast).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaAfast
                        End If
                    End If
                Else
                    ' Leave starting in the interval's first month within a single-month interval
                    ' starts at the later of the two first days.
                    If Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                        If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        ElseIf Day(snpWork!dtInicioIntervalo.Value) < Day(glfDtInicioPeriodo) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        Else
                            glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                        End If

                        If IsNull(snpWork!dtFimIntervalo.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Format6(snpWork!dtFimIntervalo.Value, "yyyy/mm", 0, 0) <> Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Day(snpWork!dtFimIntervalo.Value) < Day(glfDtFimPeriodo) Then
                            glfQtDiasFeriasM = Day(snpWork!dtFimIntervalo.Value)
                        Else
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        End If

                        ' glfNrDiasAfast restarts at 0 for this row before its days are counted.
                        glfNrDiasAfast = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfNrDiasAfast += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfAfastDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                            If glfMovimento(glfContaAfast).campo1 <> "" Then
                                                If glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value Then
                                                    glfNrDiasAfast += 1
                                                End If
                                            End If
                                        Next glfContaAfast
                                    End If
                                End If
                            End If
                        Next I
                        ' The cedido band for this row is looked up only when matching days were
                        ' found.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasAfast > 0 Then
                            For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                If glfMovimento(glfContaAfast).campo1 <> "" Then
                                    If (glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value) AndAlso
                                       ((glfNrDiasAfast >= glfMovimento(glfContaAfast).campo3) And (glfNrDiasAfast <= glfMovimento(glfContaAfast).campo4)) Then
                                        glfQtCedido += glfMovimento(glfContaAfast).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaAfast
                        End If
                    Else
                        ' Leave starting in the first month of a crossing interval; the start day
                        ' is clamped the same way as in the other crossing branch.
                        If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Format6(snpWork!dtInicioIntervalo.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtInicioIntervalo.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                                Else
                                    glfQtDiasIntervalo = Day(glfDtFimPeriodo)
                                End If
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                            End If
                        Else
                            If Day(snpWork!dtInicioIntervalo.Value) < Day(glfDtInicioPeriodo) Then
                                glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicioIntervalo.Value)
                            End If
                        End If

                        ' The end day is decided here, possibly setting up a second pass through
                        ' glfDtAux and glfQtDiasAfastM.
                        If IsNull(snpWork!dtFimIntervalo.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Format6(snpWork!dtFimIntervalo.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Day(snpWork!dtFimIntervalo.Value) < Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))) Then
                                glfQtDiasFeriasM = Day(snpWork!dtFimIntervalo.Value)
                            Else
                                glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                            End If
                        ElseIf Format6(snpWork!dtFimIntervalo.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                            ' Leave ending in the second month: the first pass runs to the first
                            ' month's end and the second runs from day 1 to the leave's end day.
                            glfDtAux = 1
                            glfQtDiasAfastM = Day(snpWork!dtFimIntervalo.Value)
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Format6(snpWork!dtFimIntervalo.Value, "yyyy/mm", 0, 0) >= Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                            ' Leave ending after the interval: the second pass is cut at the
                            ' interval's end day.
                            glfDtAux = 1
                            glfQtDiasAfastM = Day(glfDtFimPeriodo)
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        End If

                        ' First pass over the part of the leave inside the first month.
                        glfNrDiasAfast = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfNrDiasAfast += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfAfastDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                            If glfMovimento(glfContaAfast).campo1 <> "" Then
                                                If glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value Then
                                                    glfNrDiasAfast += 1
                                                End If
                                            End If
                                        Next glfContaAfast
                                    End If
                                End If
                            End If
                        Next I

                        ' Second pass from day 1 to glfQtDiasAfastM. It also feeds glfNrDiasAfast,
                        ' so both parts count toward the cedido band.
                        If glfDtAux > 0 And glfDtAux > 0 Then
                            glfQtDiasIntervalo = glfDtAux
                            glfQtDiasFeriasM = glfQtDiasAfastM
                            nrDiaAux = UBound6(MatrizCalendario_2, 1)
                            For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                                If I > UBound6(MatrizCalendario_2, 1) Then
                                    If nrDiaAux > 0 Then
                                        If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                            glfNrDiasAfast += 1
                                        End If
                                        nrDiaAux = nrDiaAux - 1
                                    End If
                                Else
                                    If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                        glfAfastDesc += 1
                                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                            For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                                If glfMovimento(glfContaAfast).campo1 <> "" Then
                                                    If glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value Then
                                                        glfNrDiasAfast += 1
                                                    End If
                                                End If
                                            Next glfContaAfast
                                        End If
                                    End If
                                End If
                            Next I
                        End If
                        ' The band lookup runs after both passes, so a leave crossing the month
                        ' boundary is matched on its combined day count.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasAfast > 0 Then
                            For glfContaAfast = 1 To UBound6(glfMovimento, 1)
                                If glfMovimento(glfContaAfast).campo1 <> "" Then
                                    If (glfMovimento(glfContaAfast).campo1 = snpWork!cdAfastamento.Value) AndAlso
                                       ((glfNrDiasAfast >= glfMovimento(glfContaAfast).campo3) And (glfNrDiasAfast <= glfMovimento(glfContaAfast).campo4)) Then
                                        glfQtCedido += glfMovimento(glfContaAfast).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaAfast
                        End If
                    End If
                End If
' The jump target from the wrap-around branch. Every row path ends at the MoveNext below.
TrataGraduadoId:

                snpWork.MoveNext()
            End While
            snpWork.Close()
        End If


        'Carrega os dias de faltas
        glfNrDiasFalta = 0
        ' glfNrDiasFalta is zeroed above, so it stays 0 when absences are disabled.
        If chkInFalta.Value = 1 Then
            ' The absence interval's base date uses the same 0 / 1 / other selection.
            If snpDistinto!inFaltasDtDistinto.Value = 0 Then
                glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ElseIf snpDistinto!inFaltasDtDistinto.Value = 1 Then
                glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)
            Else
                glfDtInicioPeriodo = Format6(PDtApura, "dd/mm/yyyy", 0, 0)
            End If

            ' Carrega o primeiro Intervalo 
            If snpDistinto!NrDiaInicioFaltas.Value > 0 Then
                ' The day shift keeps the unshifted base year, as in the holiday and leave
                ' sections.
                If snpDistinto!inFaltasDistintoMesAnt.Value = -1 Then
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFaltas.Value & "/" &
                                         Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm", 0, 0) & "/" &
                                         Format6(glfDtInicioPeriodo, "yyyy", 0, 0)
                ElseIf snpDistinto!inFaltasDistintoMesSeg.Value = -1 Then
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFaltas.Value & "/" &
                                         Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm", 0, 0) & "/" &
                                         Format6(glfDtInicioPeriodo, "yyyy", 0, 0)
                Else
                    glfDtInicioPeriodo = snpDistinto!NrDiaInicioFaltas.Value & "/" &
                                         Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                End If
            End If

            ' The absence interval also ends one month minus one day after its first day.
            glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)

            ' Verifica se o Dia Inicial do Intervalo esta no Mes Anterior
            If (snpDistinto!inFaltasDistintoMesAnt.Value = -1 Or snpDistinto!inFaltasDistintoMesSeg.Value = -1) AndAlso
                glfDtAuxIF <> "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0) Then
                ' The calendar is reloaded only when this shifted month was not already loaded.
                ' Otherwise the days marked "N" by the leave section stay in place.
                glfDtAuxIF = "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                Call Carrega_MatrizCalendario_2(snpDistinto!inFaltasDistintoMesAnt.Value, snpDistinto!inFaltasDistintoMesSeg.Value)
            End If

            glfDtAux = 0
            glfQtDiasAfastM = 0

            ' Attendance movements join to Ausencia by cdAusencia and are kept only when
            ' inPerdeValeTransporte is "S". Date overlap uses the same four cases as the leave
            ' query.
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                            " FROM Movimentofrequencia, Ausencia " & vbNewLine &
                            "WHERE (" & vbNewLine &
                            "        (" & vbNewLine &
                            "           Movimentofrequencia.CdMatricula = " & sncFuncionario!cdMatricula.Value & vbNewLine &
                            "        )" & vbNewLine &
                            "        AND " & vbNewLine &
                            "        (" & vbNewLine &
                            "           Movimentofrequencia.SqContrato = " & sncFuncionario!sqContrato.Value & vbNewLine &
                            "        )" & vbNewLine &
                            "      )" & vbNewLine &
                            "      AND " & vbNewLine &
                            "      (" & vbNewLine &
                            "        (" & vbNewLine &
                            "           Movimentofrequencia.DtInicio BETWEEN #" & Format6(glfDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                            "                                            AND #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                            "        )" & vbNewLine &
                            "        OR " & vbNewLine &
                            "        (" & vbNewLine &
                            "           Movimentofrequencia.DtFim BETWEEN #" & Format6(glfDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                            "                                         AND #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                            "        )" & vbNewLine &
                            "        OR " & vbNewLine &
                            "        (" & vbNewLine &
                            "           Movimentofrequencia.DtFim IS NULL" & vbNewLine &
                            "           AND Movimentofrequencia.DtInicio <= #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                            "        )" & vbNewLine &
                            "        OR " & vbNewLine &
                            "        (" & vbNewLine &
                            "           Movimentofrequencia.DtFim        > #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                            "           AND Movimentofrequencia.DtInicio <= #" & Format6(glfDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                            "         )" & vbNewLine &
                            "       )" & vbNewLine &
                            "       AND " & vbNewLine &
                            "       (" & vbNewLine &
                            "         Movimentofrequencia.cdAusencia = Ausencia.cdAusencia" & vbNewLine &
                            "       )" & vbNewLine &
                            "   AND Ausencia.inPerdeValeTransporte = """ & supDuplicaAspas("S") & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableType, glbPlataforma, snpWork) Then

                glfAbortaCalculo = True
                CriticaCalendario("Erro Acesso tabela Movimento frequencia")
                Exit Sub
            End If

            ' There is no wrap-around branch for absences; every row goes through the month-split
            ' logic. glfFaltaDesc is not zeroed here and accumulates like the other deduction
            ' counters.
            While snpWork.EOF = False

                glfDtAux = 0
                glfQtDiasAfastM = 0

                ' Rows are split by whether the absence starts in the interval's first month, then
                ' by whether the interval lies within one calendar month.
                If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                    If Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                        If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        Else
                            If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtInicio.Value) < Day(glfDtInicioPeriodo) Then
                                    glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                                Else
                                    glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                                End If
                            End If
                        End If
                        If IsNull(snpWork!dtFim.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            If Format6(snpWork!dtFim.Value, "yyyy/mm", 0, 0) <> Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                            Else
                                If Day(snpWork!dtFim.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasFeriasM = Day(snpWork!dtFim.Value)
                                Else
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            End If
                        End If

                        ' glfNrDiasFalta is reset per row so the band lookup reflects this absence
                        ' only.
                        glfNrDiasFalta = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFaltaDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                ' Each "T" day adds to glfFaltaDesc. Under the special process, it
                                ' also adds one to glfNrDiasFalta per glfFalta entry whose campo1
                                ' equals this absence's CdAusencia.
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFaltaDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                            If glfFalta(glfContaFalta).campo1 <> "" Then
                                                If glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value Then
                                                    glfNrDiasFalta += 1
                                                End If
                                            End If
                                        Next glfContaFalta
                                    End If
                                End If
                            End If
                        Next I
                        ' The first glfFalta entry with this code whose campo3..campo4 range
                        ' contains the day count adds its campo5 to glfQtCedido.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasFalta > 0 Then
                            For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                If glfFalta(glfContaFalta).campo1 <> "" Then
                                    If (glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value) AndAlso
                                       ((glfNrDiasFalta >= glfFalta(glfContaFalta).campo3) And (glfNrDiasFalta <= glfFalta(glfContaFalta).campo4)) Then
                                        glfQtCedido += glfFalta(glfContaFalta).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaFalta
                        End If
                    Else
                        ' Crossing interval, absence starting outside the first month: a start in
                        ' the second month is capped at the interval's end day.
                        If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtInicio.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                                Else
                                    glfQtDiasIntervalo = Day(glfDtFimPeriodo)
                                End If
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                            End If
                        Else
                            If Day(snpWork!dtInicio.Value) < Day(glfDtInicioPeriodo) Then
                                glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                            End If
                        End If
                        If IsNull(snpWork!dtFim.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            If Format6(snpWork!dtFim.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtFim.Value) < Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))) Then
                                    glfQtDiasFeriasM = Day(snpWork!dtFim.Value)
                                Else
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            Else
                                If Format6(snpWork!dtFim.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                    If Day(snpWork!dtFim.Value) < Day(glfDtFimPeriodo) Then
                                        glfQtDiasFeriasM = Day(snpWork!dtFim.Value)
                                    Else
                                        glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                                    End If
                                Else
                                    glfQtDiasFeriasM = Day(glfDtFimPeriodo)
                                End If
                            End If
                        End If

                        ' Counting for the crossing branch starts with glfNrDiasFalta cleared.
                        glfNrDiasFalta = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFaltaDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFaltaDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                            If glfFalta(glfContaFalta).campo1 <> "" Then
                                                If glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value Then
                                                    glfNrDiasFalta += 1
                                                End If
                                            End If
                                        Next glfContaFalta
                                    End If
                                End If
                            End If
                        Next I

                        If glfDtAux > 0 And glfDtAux > 0 Then
                            glfQtDiasIntervalo = glfDtAux
                            glfQtDiasFeriasM = glfQtDiasAfastM
                            nrDiaAux = UBound6(MatrizCalendario_2, 1)
                            For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                                If I > UBound6(MatrizCalendario_2, 1) Then
                                    If nrDiaAux > 0 Then
                                        If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                            glfFaltaDesc += 1
                                        End If
                                        nrDiaAux = nrDiaAux - 1
                                    End If
                                Else
                                    If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                        glfFaltaDesc += 1
                                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                            For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                                If glfFalta(glfContaFalta).campo1 <> "" Then
                                                    If glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value Then
                                                        glfNrDiasFalta += 1
                                                    End If
                                                End If
                                            Next glfContaFalta
                                        End If
                                    End If
                                End If
                            Next I
                        End If
                        ' Band lookup for this absence, after its days have been counted.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasFalta > 0 Then
                            For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                If glfFalta(glfContaFalta).campo1 <> "" Then
                                    If (glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value) AndAlso
                                       ((glfNrDiasFalta >= glfFalta(glfContaFalta).campo3) And (glfNrDiasFalta <= glfFalta(glfContaFalta).campo4)) Then
                                        glfQtCedido += glfFalta(glfContaFalta).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaFalta
                        End If
                    End If
                Else
                    ' Absence starting in the first month of a single-month interval begins at the
                    ' later of its start and the period start.
                    If Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                        If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        ElseIf Day(snpWork!dtInicio.Value) < Day(glfDtInicioPeriodo) Then
                            glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                        Else
                            glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                        End If

                        If IsNull(snpWork!dtFim.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Format6(snpWork!dtFim.Value, "yyyy/mm", 0, 0) <> Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        ElseIf Day(snpWork!dtFim.Value) < Day(glfDtFimPeriodo) Then
                            glfQtDiasFeriasM = Day(snpWork!dtFim.Value)
                        Else
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        End If

                        glfNrDiasFalta = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFaltaDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFaltaDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                            If glfFalta(glfContaFalta).campo1 <> "" Then
                                                If glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value Then
                                                    glfNrDiasFalta += 1
                                                End If
                                            End If
                                        Next glfContaFalta
                                    End If
                                End If
                            End If
                        Next I
                        ' Only the first matching band adds to glfQtCedido; the loop exits on the
                        ' match.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasFalta > 0 Then
                            For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                If glfFalta(glfContaFalta).campo1 <> "" Then
                                    If (glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value) AndAlso
                                       ((glfNrDiasFalta >= glfFalta(glfContaFalta).campo3) And (glfNrDiasFalta <= glfFalta(glfContaFalta).campo4)) Then
                                        glfQtCedido += glfFalta(glfContaFalta).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaFalta
                        End If
                    Else

                        ' Absence starting in the first month of a crossing interval.
                        If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) <> Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                            If Format6(snpWork!dtInicio.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtInicio.Value) < Day(glfDtFimPeriodo) Then
                                    glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                                Else
                                    glfQtDiasIntervalo = Day(glfDtFimPeriodo)
                                End If
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                            End If
                        Else
                            If Day(snpWork!dtInicio.Value) < Day(glfDtInicioPeriodo) Then
                                glfQtDiasIntervalo = Day(glfDtInicioPeriodo)
                            Else
                                glfQtDiasIntervalo = Day(snpWork!dtInicio.Value)
                            End If
                        End If

                        If IsNull(snpWork!dtFim.Value) Then
                            glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                        Else
                            If Format6(snpWork!dtFim.Value, "yyyy/mm", 0, 0) = Format6(glfDtInicioPeriodo, "yyyy/mm", 0, 0) Then
                                If Day(snpWork!dtFim.Value) < Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))) Then
                                    glfQtDiasFeriasM = Day(snpWork!dtFim.Value)
                                Else
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            Else
                                ' An absence ending in the second month is split. The first pass
                                ' runs to the first month's end, then a second from day 1 to its
                                ' end day, or to the interval's end day if it runs past.
                                If Format6(snpWork!dtFim.Value, "yyyy/mm", 0, 0) = Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                    glfDtAux = 1
                                    glfQtDiasAfastM = Day(snpWork!dtFim.Value)
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                ElseIf Format6(snpWork!dtFim.Value, "yyyy/mm", 0, 0) >= Format6(glfDtFimPeriodo, "yyyy/mm", 0, 0) Then
                                    glfDtAux = 1
                                    glfQtDiasAfastM = Day(glfDtFimPeriodo)
                                    glfQtDiasFeriasM = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0))))
                                End If
                            End If
                        End If

                        ' First pass of the split absence.
                        glfNrDiasFalta = 0
                        nrDiaAux = UBound6(MatrizCalendario_2, 1)
                        For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                            If I > UBound6(MatrizCalendario_2, 1) Then
                                If nrDiaAux > 0 Then
                                    If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                        glfFaltaDesc += 1
                                    End If
                                    nrDiaAux = nrDiaAux - 1
                                End If
                            Else
                                If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                    glfFaltaDesc += 1
                                    If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                        For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                            If glfFalta(glfContaFalta).campo1 <> "" Then
                                                If glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value Then
                                                    glfNrDiasFalta += 1
                                                End If
                                            End If
                                        Next glfContaFalta
                                    End If
                                End If
                            End If
                        Next I

                        If glfDtAux > 0 And glfDtAux > 0 Then
                            glfQtDiasIntervalo = glfDtAux
                            glfQtDiasFeriasM = glfQtDiasAfastM
                            nrDiaAux = UBound6(MatrizCalendario_2, 1)
                            For I = glfQtDiasIntervalo To glfQtDiasFeriasM
                                If I > UBound6(MatrizCalendario_2, 1) Then
                                    If nrDiaAux > 0 Then
                                        If MatrizCalendario_2(nrDiaAux).tpDia.Value = "T" Then
                                            glfFaltaDesc += 1
                                        End If
                                        nrDiaAux = nrDiaAux - 1
                                    End If
                                Else
                                    If MatrizCalendario_2(I).tpDia.Value = "T" Then
                                        glfFaltaDesc += 1
                                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True Then
                                            For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                                If glfFalta(glfContaFalta).campo1 <> "" Then
                                                    If glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value Then
                                                        glfNrDiasFalta += 1
                                                    End If
                                                End If
                                            Next glfContaFalta
                                        End If
                                    End If
                                End If
                            Next I
                        End If
                        ' The band lookup sees the combined days of both passes.
                        If glfProcessoEspVT01 = True And glfConsideraQtCedida = True And glfNrDiasFalta > 0 Then
                            For glfContaFalta = 1 To UBound6(glfFalta, 1)
                                If glfFalta(glfContaFalta).campo1 <> "" Then
                                    If (glfFalta(glfContaFalta).campo1 = snpWork!CdAusencia.Value) AndAlso
                                       ((glfNrDiasFalta >= glfFalta(glfContaFalta).campo3) And (glfNrDiasFalta <= glfFalta(glfContaFalta).campo4)) Then
                                        glfQtCedido += glfFalta(glfContaFalta).campo5
                                        Exit For
                                    End If
                                End If
                            Next glfContaFalta
                        End If
                    End If
                End If
                ' Advances to the next absence; glfDtAux and glfQtDiasAfastM are cleared again at
                ' the top of the loop.
                snpWork.MoveNext()
            End While
            ' snpWork is closed once absences are done. The default-scale recordset snpEscala2 is
            ' closed as the routine's last step.
            snpWork.Close()
        End If

        'Fecha tabelas
        snpEscala2.Close()

    End Sub

End Class
