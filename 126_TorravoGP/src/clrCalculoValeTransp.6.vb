' Builds the day-by-day calendar of one employee for the month of PDataRef and tallies the days to
' be discounted from the transport allowance. The employee's scale pattern fills MatrizCalendario
' first, scale movements are laid over it, and the month's "T" days are counted into
' glfNrDiasUteisTotal. Holidays, days before entry or from rescission on, suspension, vacations,
' leaves and absences then turn "T" days into "N", each adding to its own glf counter. It reads
' the current rows of SnpEscala and sncFuncionario, the chk option controls and snpWork, and any
' failed optional query sets glfAbortaCalculo and returns early.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports GP.Comum.modComum


Partial Public Class clrCalculoValeTransp
    Inherits SUControlador

    ''' <summary>
    ''' Every period bound is PDataRef and the day before PDataRef plus one month, which is the
    ''' month's last day when PDataRef is the first of the month. Steps run in a fixed order, and
    ''' each later step only sees the "T" days left by the earlier ones.
    ''' </summary>
    Private Sub CarregaCalendario(ByVal PDataRef As Object)
        ' Holds only the vacation query, so that loop does not share snpWork.
        Dim lo_Recordset As DAORecordset

        ' Upper bound is the day number of the period end: for the first of a 30-day month that is
        ' 30, so indices run 0 to 30. Day d maps to index d, and index 0 is never filled from the
        ' scale.
        VB6ArrayMethods.Redim6(Of typCalendario)(MatrizCalendario, 0, Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef))))

        Dim liDia As Short
        Dim liInicio As Short
        Dim liFim As Short
        Dim liDiaInteiro As Short
        Dim liContador As Short
        Dim liIndice As Short
        Dim liDiaInicioPeriodo As Short
        Dim liDiaFimPeriodo As Short
        Dim liMesRef As Short
        Dim liAnoRef As Short
        Dim liIndice_I As Short
        '
        For liIndice_I = 0 To VB6ArrayMethods.UBound6(MatrizCalendario, 1)
            ' Clears every slot, index 0 included, so no day keeps a type from an earlier call.
            MatrizCalendario(liIndice_I).tpDia.Value = ""
        Next
        '
        '--- Retorna o calendário do ciclo no parametro.
        liDiaInicioPeriodo = 0
        ' Also reset before the suspension step, which is the only place that sets it to a real
        ' value.
        glfSuspensoDesc = 0

        ' Month and year drive DateSerial below, so each slot matches a real calendar day.
        liMesRef = Month(PDataRef)
        liAnoRef = Year(PDataRef)
        '
        '--- Pesquisa dia cheio na primeira ocorrência + ciclo
        For liContador = 1 To VB6ArrayMethods.UBound6(MatrizCalendario, 1)

            ' Position in the scale cycle from the date's serial number. Mod binds before +, so
            ' with serial 45000 and NrDias 7 the result is 45000 Mod 7 + 1 = 4 + 1 = 5.
            liDiaInteiro = CInt(VB6Support.DateToDouble6(DateSerial(liAnoRef, liMesRef, liContador))) Mod CInt(SnpEscala("NrDias").Value) + 1
            ' A date before the serial base gives a negative remainder, which is moved up by one
            ' cycle length.
            If liDiaInteiro < 0 Then
                liDiaInteiro = liDiaInteiro + SnpEscala("NrDias").Value
            End If
            ' dsConteudo holds one 33-character block per cycle day, and the day type is the first
            ' character of its block. Cycle day 5 reads position 5*33-32 = 133, and cycle day 1
            ' reads position 1.
            MatrizCalendario(liContador).tpDia.Value = Mid(SnpEscala("dsConteudo").Value, liDiaInteiro * 33 - 32, 1)

        Next
        '
        '--- Atualiza calendario com os períodos de afastamento
        If Not supCreateRecordset(String.Format("SELECT Escala.NrDias, Escala.DsConteudo, MovimentoEscala.DtInicio, MovimentoEscala.DtFim
                         FROM MovimentoEscala, Escala
                        WHERE MovimentoEscala.CdEscala    = Escala.CdEscala
                          AND MovimentoEscala.CdMatricula = {0}
                          AND MovimentoEscala.SqContrato  = {1}
                          AND (
                                 (
                                     MovimentoEscala.DtInicio BETWEEN #{2}# 
                                                                  AND #{3}#
                                 )
                                 OR
                                 (
                                     MovimentoEscala.DtFim BETWEEN #{4}# 
                                                               AND #{5}#
                                 )
                              )", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWork) Then
        End If

        ' The query returns scale movements whose start or end falls inside the month. Each row
        ' rewrites its days with its own scale's pattern, so where rows overlap the later row
        ' wins.
        Do While Not snpWork.EOF

            ' Only the month number is compared, not the year; a start in another month clips the
            ' range to day 1.
            If Month(snpWork("dtInicio").Value) = Month(PDataRef) Then
                liInicio = Day(snpWork("dtInicio").Value)
            Else
                liInicio = 1
            End If

            ' An end in another month clips the range to the month's last day.
            If Month(snpWork("dtFim").Value) = Month(PDataRef) Then
                liFim = Day(snpWork("dtFim").Value)
            Else
                liFim = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)))
            End If

            For liDia = liInicio To liFim

                ' Same cycle formula as the base pattern, but with the movement's own NrDias and
                ' dsConteudo, and with no adjustment for a negative remainder.
                liDiaInteiro = CInt(VB6Support.DateToDouble6(DateSerial(liAnoRef, liMesRef, liDia))) Mod CInt(snpWork("NrDias").Value) + 1
                MatrizCalendario(liDia).tpDia.Value = Mid(snpWork("dsConteudo").Value, liDiaInteiro * 33 - 32, 1)

            Next

            snpWork.MoveNext()

        Loop

        ' snpWork is closed here because the holiday, leave and absence queries reopen it.
        snpWork.Close()
        '
        '--- Sugere dias úteis para o período
        glfNrDiasUteisTotal = 0

        ' Period bounds kept as dd/mm/yyyy strings in shared fields; the counting loop below takes
        ' its day range from them.
        glfDtInicioPeriodo = VB6Methods.Format6(PDataRef, "dd/mm/yyyy", 0, 0)
        glfDtFimPeriodo = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "dd/mm/yyyy", 0, 0)

        ' Start and end strings are equal only for a one-day period, which is then counted as one
        ' working day.
        If glfDtInicioPeriodo = glfDtFimPeriodo Then

            glfNrDiasUteisTotal = 1

        Else
            ' Counted before any holiday, entry, suspension or absence removal, so this total is
            ' the scale's working days for the whole month.
            For liIndice = Day(glfDtInicioPeriodo) To Day(glfDtFimPeriodo)
                If MatrizCalendario(liIndice).tpDia.Value = "T" Then
                    glfNrDiasUteisTotal += 1
                End If
            Next
        End If
        '
        '--- Retira os dia trabalhados considerados feriados da Filial atual.
        If chkInFeriado.Value = 1 Then

            ' Holidays are matched through the employee's branch, for the employee's contract,
            ' within the month.
            If Not supCreateRecordset(String.Format("SELECT Feriado.DtFeriado
                         FROM Funcionario, Feriado 
                        WHERE Funcionario.CdFilial    = Feriado.CdFilial
                          AND Funcionario.CdMatricula = {0}
                          AND Funcionario.SqContrato  = {1}
                          AND (
                                 Feriado.DtFeriado BETWEEN #{2}# 
                                                       AND #{3}#
                              )", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWork) Then

                ' Aborting marks the whole calculation as failed; the calendar is left as built so
                ' far.
                glfAbortaCalculo = True
                CriticaCalendario("Erro Acesso tabela Feriado - " & sncFuncionario("cdMatricula").Value)

                Exit Sub

            Else

                Do While Not snpWork.EOF

                    ' Only working days are changed. A holiday on a day already "N" is not
                    ' counted, and a repeated holiday date counts once because its day is already
                    ' "N". glfFeriadoDesc is only incremented here, so its starting value comes
                    ' from the caller.
                    If MatrizCalendario(Day(snpWork("DtFeriado").Value)).tpDia.Value = "T" Then
                        MatrizCalendario(Day(snpWork("DtFeriado").Value)).tpDia.Value = "N"
                        glfFeriadoDesc += 1
                    End If

                    snpWork.MoveNext()

                Loop

                snpWork.Close()

            End If
        End If
        '
        '--- Trata a entrada do funcionario no periodo
        liDiaInicioPeriodo = 0
        ' 0 and 99 mean no entry or rescission day in this month; 99 is above any day index, so
        ' the rescission loop then runs no times.
        liDiaFimPeriodo = 99

        ' When the validity start is a date no later than admission, admission (or a reintegration
        ' in the same month) sets the first active day. When it is later, the validity start's own
        ' day is used if it falls in this month.
        If VB6Methods.IsDate6(sncFuncionario("dtInicioValidade").Value) Then
            If VB6Methods.CDate6(sncFuncionario("dtInicioValidade").Value) <= VB6Methods.CDate6(sncFuncionario("dtAdmissao").Value) Then

                '--- Pega a data de admissão
                If VB6Methods.Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                    liDiaInicioPeriodo = Day(sncFuncionario("dtAdmissao").Value)
                Else
                    liDiaInicioPeriodo = 0
                End If

                '--- Pega a data de reintegraão
                If VB6Methods.IsDate6(sncFuncionario("dtreintegracao").Value) Then
                    ' A reintegration in the reference month replaces the admission day as the
                    ' first active day.
                    If VB6Methods.Format6(sncFuncionario("dtreintegracao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                        liDiaInicioPeriodo = Day(sncFuncionario("dtreintegracao").Value)
                    End If
                End If

            Else
                ' A validity start in another month leaves the whole month active.
                If VB6Methods.Format6(sncFuncionario("dtInicioValidade").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                    liDiaInicioPeriodo = Day(sncFuncionario("dtInicioValidade").Value)
                Else
                    liDiaInicioPeriodo = 0
                End If
            End If
        Else
            ' Without a valid validity start, admission and then reintegration decide the first
            ' active day, as in the first branch.
            If VB6Methods.Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                liDiaInicioPeriodo = Day(sncFuncionario("dtAdmissao").Value)
            Else
                liDiaInicioPeriodo = 0
            End If

            '--- Pega a data de reintegraão
            If VB6Methods.IsDate6(sncFuncionario("dtreintegracao").Value) Then
                If VB6Methods.Format6(sncFuncionario("dtreintegracao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                    liDiaInicioPeriodo = Day(sncFuncionario("dtreintegracao").Value)
                End If
            End If
        End If

        ' Compared as year/month text, so only a rescission in this exact month changes the last
        ' active day.
        If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(PDataRef, "yyyy/mm", 0, 0) Then
            liDiaFimPeriodo = Day(sncFuncionario("dtRescisao").Value)
        End If
        '
        '--- Tira os dias inativos de afastamento.
        For liIndice = 0 To liDiaInicioPeriodo - 1

            ' Clears indices 0 to first day minus 1, so the entry day itself stays a working day.
            ' Admission on day 10 clears days 1 to 9; a value of 0 makes the loop run no times.
            If MatrizCalendario(liIndice).tpDia.Value = "T" Then
                MatrizCalendario(liIndice).tpDia.Value = "N"
            End If

        Next
        '
        '--- Elimina dias após a rescisão.
        For liIndice = VB6ArrayMethods.UBound6(MatrizCalendario, 1) To liDiaFimPeriodo Step -1

            ' Runs from the last day down to the rescission day, so that day is removed too.
            ' Rescission on day 20 of a 30-day month clears days 20 to 30.
            If MatrizCalendario(liIndice).tpDia.Value = "T" Then
                MatrizCalendario(liIndice).tpDia.Value = "N"
            End If

        Next
        '
        '--- Tira dia(s) do período inicial aquisitivo.
        liDiaInicioPeriodo = 0
        ' The suspension step reuses liDiaInicioPeriodo as the first day after the suspension.
        glfSuspensoDesc = 0

        ' VB And evaluates both sides. The step runs only when a suspension end date exists and
        ' inSuspenso is "S".
        If VB6Methods.IsDate6(sncFuncionario("dtFimSuspenso").Value) And sncFuncionario("inSuspenso").Value = "S" Then
            liDiaInicioPeriodo = 0

            If VB6Methods.IsDate6(sncFuncionario("dtInicioValidade").Value) Then

                ' When the validity start is no later than the suspension end, the day after the
                ' suspension end is the first active day, provided that end is in this month.
                If VB6Methods.CDate6(sncFuncionario("dtInicioValidade").Value) <= VB6Methods.CDate6(sncFuncionario("dtFimSuspenso").Value) Then

                    If VB6Methods.Format6(sncFuncionario("dtFimSuspenso").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                        ' A suspension ending on day 5 makes day 6 the first active day.
                        liDiaInicioPeriodo = Day(sncFuncionario("dtFimSuspenso").Value) + 1
                    Else
                        liDiaInicioPeriodo = 0
                    End If

                Else
                    ' A validity start after the suspension end uses the validity day itself as
                    ' the first active day.
                    If VB6Methods.Format6(sncFuncionario("dtInicioValidade").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                        liDiaInicioPeriodo = Day(sncFuncionario("dtInicioValidade").Value)
                    Else
                        liDiaInicioPeriodo = 0
                    End If
                End If

            Else
                If VB6Methods.Format6(sncFuncionario("dtFimSuspenso").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(PDataRef, "mm/yyyy", 0, 0) Then
                    liDiaInicioPeriodo = Day(sncFuncionario("dtFimSuspenso").Value) + 1
                Else
                    liDiaInicioPeriodo = 0
                End If
            End If

            glfSuspensoDesc = 0

            ' From 2 up, every day before the first active day is removed.
            If liDiaInicioPeriodo > 1 Then

                For liIndice = 1 To liDiaInicioPeriodo - 1

                    If MatrizCalendario(liIndice).tpDia.Value = "T" Then
                        MatrizCalendario(liIndice).tpDia.Value = "N"
                    End If

                    ' Counted for every day in the range, worked or not, so an end on day 5 gives
                    ' glfSuspensoDesc = 5 while only the "T" days among them become "N".
                    glfSuspensoDesc += 1

                Next

            Else

                ' A value of 0 or 1 removes no day and is stored as the count as it stands.
                glfSuspensoDesc = liDiaInicioPeriodo

            End If


        End If
        '
        '--- Período de Férias/Concessão
        If chkInFerias.Value = 1 Then
            ' Vacation periods whose start or end falls inside the month.
            If Not supCreateRecordset(String.Format("SELECT * 
                         FROM PeriodoConcessao
                        WHERE (PeriodoConcessao.CdMatricula = {0}
                          AND PeriodoConcessao.SqContrato   = {1})
                          AND (
                                 (
                                    PeriodoConcessao.DtInicioConcessao BETWEEN #{2}# 
                                                                           AND #{3}#
                                 )
                                 OR   
                                 (
                                    PeriodoConcessao.DtFimConcessao BETWEEN #{4}# 
                                                                        AND #{5}#
                                 )
                             )", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, lo_Recordset) Then

                ' The failure message goes through CriticaCalendario before the abort flag is set,
                ' the reverse of the other failure branches.
                CriticaCalendario("Erro Acesso tabela PeriodoConcessão - " & sncFuncionario("cdMatricula").Value)
                glfAbortaCalculo = True

                Exit Sub

            Else

                Do While Not lo_Recordset.EOF

                    ' Bounds are clipped by month number only, as in the scale movements loop.
                    If Month(lo_Recordset("dtInicioConcessao").Value) = Month(PDataRef) Then
                        liInicio = Day(lo_Recordset("dtInicioConcessao").Value)
                    Else
                        liInicio = 1
                    End If

                    If Month(lo_Recordset("dtFimConcessao").Value) = Month(PDataRef) Then
                        liFim = Day(lo_Recordset("dtFimConcessao").Value)
                    Else
                        liFim = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)))
                    End If

                    For liIndice = liInicio To liFim

                        '--- Considera férias apenas dias úteis
                        If MatrizCalendario(liIndice).tpDia.Value = "T" Then
                            ' Only "T" days are counted, so holidays already removed are not
                            ' counted again, and overlapping vacation rows count a shared day
                            ' once.
                            glfFeriasDesc += 1
                            MatrizCalendario(liIndice).tpDia.Value = "N"
                        End If

                    Next

                    lo_Recordset.MoveNext()

                Loop

                lo_Recordset.Close()

            End If
        End If
        '
        '--- Afastamentos como licença maternidade, remuneração
        If chkInAfastamento.Value = 1 Then

            ' Leaves whose reason has inPerdeValeTransporte "S". A row matches if it starts or
            ' ends in the month, is open-ended and started by the month's end, or ends after the
            ' month and started by its end.
            If Not supCreateRecordset(String.Format("SELECT * 
                         FROM HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo
                        WHERE (
                                 (HistoricoAfastamentoIntervalo.CdMatricula = {0})
                                 AND 
                                 (HistoricoAfastamentoIntervalo.SqContrato  = {1})
                              )
                          AND (HistoricoAfastamentoIntervalo.CdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento)
                          AND (HistoricoAfastamentoIntervalo.sqIntervalo   = MotivoAfastamentoIntervalo.sqIntervalo)
                          AND (
                                 (HistoricoAfastamentoIntervalo.DtInicioIntervalo BETWEEN #{2}# 
                                                                                      AND #{3}#
                                 )
                                 OR 
                                 (HistoricoAfastamentoIntervalo.DtFimIntervalo BETWEEN #{4}# 
                                                                                   AND #{5}#
                                 )
                                 OR 
                                 (
                                    HistoricoAfastamentoIntervalo.DtFimIntervalo IS NULL
                                    AND HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #{6}#
                                 )
                                 OR 
                                 (
                                    HistoricoAfastamentoIntervalo.DtFimIntervalo        >  #{7}#
                                    AND HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #{8}#)
                              )
                          AND MotivoAfastamentoIntervalo.inPerdeValeTransporte = ""{9}""", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), supDuplicaAspas("S")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWork) Then

                glfAbortaCalculo = True
                CriticaCalendario("Erro Acesso tabela Histórico Afastamento Intervalo - " & sncFuncionario("cdMatricula").Value)

                Exit Sub

            Else

                Do While Not snpWork.EOF

                    ' Year/month text is compared, so a start in an earlier month or year clips
                    ' the range to day 1.
                    If VB6Methods.Format6(snpWork("dtInicioIntervalo").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(PDataRef, "yyyy/mm", 0, 0) Then
                        liInicio = Day(snpWork("dtInicioIntervalo").Value)
                    Else
                        liInicio = 1
                    End If

                    ' An open-ended leave runs to the month's last day.
                    If IsNull(snpWork("dtFimIntervalo").Value) Then
                        liFim = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)))
                    Else
                        ' yyyy/mm text sorts the same way as the dates, so an end in a later month
                        ' or year clips the range to the last day.
                        If VB6Methods.Format6(snpWork("dtFimIntervalo").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(PDataRef, "yyyy/mm", 0, 0) Then
                            liFim = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)))
                        Else
                            ' Otherwise the end is in this month, since the query excludes rows
                            ' that end before it.
                            liFim = Day(snpWork("dtFimIntervalo").Value)
                        End If
                    End If

                    For liIndice = liInicio To liFim

                        '--- Considera afastamento apenas dias úteis
                        If MatrizCalendario(liIndice).tpDia.Value = "T" Then
                            ' Leave days already turned "N" by holidays, entry, suspension or
                            ' vacation are not counted here.
                            glfAfastDesc += 1
                            MatrizCalendario(liIndice).tpDia.Value = "N"
                        End If

                    Next

                    snpWork.MoveNext()

                Loop

                snpWork.Close()

            End If
        End If

        ' The absence step uses the same four date cases and clipping as the leave step, keyed on
        ' Ausencia.inPerdeValeTransporte "S".
        If chkInFalta.Value = 1 Then

            If Not supCreateRecordset(String.Format("SELECT * 
                         FROM Movimentofrequencia, Ausencia 
                        WHERE (
                                 (
                                    Movimentofrequencia.CdMatricula = {0}
                                 )
                                 AND 
                                 (
                                    Movimentofrequencia.SqContrato = {1}
                                 )
                              )
                          AND (
                                 (
                                    Movimentofrequencia.DtInicio BETWEEN #{2}# 
                                                                     AND #{3}#
                                 )
                                 OR 
                                 (
                                    Movimentofrequencia.DtFim BETWEEN #{4}# 
                                                                  AND #{5}#
                                 )
                                 OR 
                                 (
                                    Movimentofrequencia.DtFim IS NULL
                                    And Movimentofrequencia.DtInicio <= #{6}#
                                 )
                                 OR 
                                 (
                                    Movimentofrequencia.DtFim        > #{7}#
                                    And Movimentofrequencia.DtInicio <= #{8}#
                                 )
                              )
                          AND (
                                 Movimentofrequencia.cdAusencia = Ausencia.cdAusencia
                              )
                          AND Ausencia.inPerdeValeTransporte    = ""{9}""", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(PDataRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)), "mm/dd/yyyy", 0, 0), supDuplicaAspas("S")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWork) Then

                glfAbortaCalculo = True
                CriticaCalendario("Erro Acesso tabela Movimento frequencia - " & sncFuncionario("cdMatricula").Value)

                Exit Sub

            Else

                Do While Not snpWork.EOF

                    ' A start before the month clips the range to day 1.
                    If VB6Methods.Format6(snpWork("dtInicio").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(PDataRef, "yyyy/mm", 0, 0) Then
                        liInicio = Day(snpWork("dtInicio").Value)
                    Else
                        liInicio = 1
                    End If

                    ' An absence with no end date runs to the month's last day.
                    If IsNull(snpWork("dtFim").Value) Then
                        liFim = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)))
                    Else
                        If VB6Methods.Format6(snpWork("dtFim").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(PDataRef, "yyyy/mm", 0, 0) Then
                            liFim = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataRef)))
                        Else
                            liFim = Day(snpWork("dtFim").Value)
                        End If
                    End If

                    For liIndice = liInicio To liFim

                        '--- Considera Faltas apenas dias úteis
                        If MatrizCalendario(liIndice).tpDia.Value = "T" Then
                            ' Last step, so it counts only absence days that no earlier step has
                            ' removed.
                            glfFaltaDesc += 1
                            MatrizCalendario(liIndice).tpDia.Value = "N"
                        End If

                    Next

                    snpWork.MoveNext()

                Loop

                ' Closes the shared recordset. The final "T" days in MatrizCalendario are those
                ' left after every discount step.
                snpWork.Close()

            End If
        End If
    End Sub
End Class
