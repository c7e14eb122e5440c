' Counts an employee contract's absence or leave days inside a period and records each counted
' occurrence in the shared array glfPeriodoAquisicaoFaltaAfast. Calendar type 6 reads leave
' intervals joined with their reason history, and type 7 reads attendance movements joined with
' absence types; any other type returns 0. Each matched row can be filtered by vacation-loss or
' suspension flags, is clipped to the period and appended to the array, and its days are added to
' the total. Day counts come from BuscaDiasFaltaAfast or, for hour-based absences, from hours
' divided by a daily scale that the private helper can override. The array is only appended to
' here, so it keeps growing across calls, and glbDtRef and glbDatabaseEmpresaODBC must be set
' beforehand.
Imports Torravo.VBLibrary
Imports Torravo.Global
Imports SULibrary.modGlobal
Imports SULibrary.modSUSQL
Imports GP.calculo
Imports GP.DAO

Partial Public Module modFOLHA

    ''' <summary>
    ''' Returns the total absence days as Short. cdFaltaAfastamento is ByRef and is left holding the
    ''' code of the last row that reached counting, or is unchanged if none did. PIndicador is both
    ''' a column name spliced into the SQL and the flag name compared against in the loops.
    ''' </summary>
    Public Function VerificaDiasAusenAfast(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PdtInicioPeriodo As String, ByVal PdtFimPeriodo As String, ByVal PTipoCalendario As Short, ByVal PIndicador As String, ByVal PFilial As Short, ByVal PEscalaTrabalho As Short, Optional ByVal PBolean As Short = 0, Optional ByVal pTpFerias As Short = 0, Optional ByRef cdFaltaAfastamento As Short = 0, Optional ByVal PTipoItem As Short = 0) As Short

        Dim rs As DAORecordset
        Dim nrDiasAusencia As Integer
        Dim inPerdeFeriasAtivo As Boolean, inSusPendeFeriasAtivo As Boolean
        Dim NrDiasPerdido As Short
        Dim sqlAfastamento As String
        Dim dtCalculoInicio As String, dtCalculoFim As String
        Dim sFilial As String
        Dim XcdLocalInstalacao As String
        Dim sEscala As String

        sEscala = CStr(PEscalaTrabalho)

        ' BuscaInstalacaoFeriado answers "installation@filial". When the part after "@" is "0",
        ' filial "0" is passed on to the day count; otherwise the caller's filial is used. For
        ' example, "X1@0" gives sFilial "0" and installation "X1".
        XcdLocalInstalacao = BuscaInstalacaoFeriado(CStr(PMatricula), CStr(PContrato), CStr(PFilial))
        If Mid(XcdLocalInstalacao, InStr(XcdLocalInstalacao, "@") + 1) = "0" Then
            sFilial = "0"
        Else
            sFilial = CStr(PFilial)
        End If

        XcdLocalInstalacao = Mid(XcdLocalInstalacao, 1, InStr(XcdLocalInstalacao, "@") - 1)

        ' A leave interval matches if it starts or ends inside the period, is open-ended and
        ' starts by the period end, or ends after the period and starts by its end.
        If PTipoCalendario = 6 Then

            sqlAfastamento = "SELECT HIS.* From HistoricoAfastamentoIntervalo HIS ,MotivoAfastamentoIntervalo_Historico MOT"
            sqlAfastamento = sqlAfastamento & " Where (HIS.CdMatricula=" & CStr(PMatricula)
            sqlAfastamento = sqlAfastamento & "    and HIS.SqContrato=" & CStr(PContrato) & ")"
            sqlAfastamento = sqlAfastamento & " and ((HIS.DtInicioIntervalo Between '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) _
                                                              & "' and '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')"
            sqlAfastamento = sqlAfastamento & "   or (HIS.DtFimIntervalo Between '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) _
                                                              & "' and '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')"
            sqlAfastamento = sqlAfastamento & "   or (HIS.DtFimIntervalo is null"
            sqlAfastamento = sqlAfastamento & "   and HIS.DtInicioIntervalo <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')"
            sqlAfastamento = sqlAfastamento & "   or (HIS.DtFimIntervalo >  '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "'"
            sqlAfastamento = sqlAfastamento & "   and HIS.DtInicioIntervalo <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "'))"

            'Fim - Materia Especial # 21/12/2004
            sqlAfastamento = sqlAfastamento & "   and (HIS.CdAfastamento = MOT.CdAfastamento"
            sqlAfastamento = sqlAfastamento & "   and HIS.sqIntervalo = MOT.sqIntervalo"
            ' Only the reason-history row with the earliest competence for the interval joins; if
            ' that MIN is null, the COALESCE falls back to glbDtRef.
            sqlAfastamento = sqlAfastamento & "   AND MOT.dtCompetencia = COALESCE((SELECT MIN (dtCompetencia)"
            sqlAfastamento = sqlAfastamento & "                               FROM motivoafastamentointervalo_historico MOT2"
            sqlAfastamento = sqlAfastamento & "                              WHERE MOT.cdAfastamento = MOT2.cdAfastamento"
            sqlAfastamento = sqlAfastamento & "                                and MOT.sqIntervalo = MOT2.sqIntervalo"
            sqlAfastamento = sqlAfastamento & "),'" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "')"

            '--- Inicio - Divisao de Ferias # 04/02/2005
            If pTpFerias = 0 Then
                If PBolean Then
                    sqlAfastamento = sqlAfastamento & "   and  " & PIndicador & " = -1)"
                Else
                    sqlAfastamento = sqlAfastamento & "   and  " & PIndicador & " = 'S')"
                End If
            Else
                sqlAfastamento = sqlAfastamento & ")"
            End If
            '--- Fim - Divisao de Ferias # 04/02/2005

            If supConsultaSQL(sqlAfastamento, 512, glbDatabaseEmpresaODBC, rs) = False Then
                VerificaDiasAusenAfast = 0
                Exit Function
            End If

            Do While rs.EOF = False

                ' VerificaPerdeSuspendeAfastamento fills both flags ByRef. A row is skipped only
                ' when the flag named by PIndicador is off, and any other indicator value is never
                ' filtered.
                If pTpFerias Then
                    VerificaPerdeSuspendeAfastamento(pTpFerias, rs("cdAfastamento").Value, inPerdeFeriasAtivo, inSusPendeFeriasAtivo, NrDiasPerdido, PTipoItem)

                    If PIndicador = "inPerdeFerias" Then
                        If inPerdeFeriasAtivo = False Then
                            GoTo ProximaFaltaAfastamento
                        End If

                    ElseIf PIndicador = "inSusPendeFerias" Then
                        If inSusPendeFeriasAtivo = False Then
                            GoTo ProximaFaltaAfastamento
                        End If

                    End If
                End If

                ' Dates are compared as yyyy/mm/dd strings, so string order matches date order.
                ' Example: an interval from 10/01 to 20/02 within a period from 01/02 to 28/02 is
                ' clipped to 01/02–20/02, and a null end becomes the period end.
                dtCalculoInicio = rs("dtInicioIntervalo").Value
                If Format6(rs("dtInicioIntervalo").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                    dtCalculoInicio = PdtInicioPeriodo
                End If

                If IsDate6(rs("dtFimIntervalo").Value) = False Then
                    dtCalculoFim = PdtFimPeriodo
                Else
                    If Format6(rs("dtFimIntervalo").Value, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                        dtCalculoFim = PdtFimPeriodo
                    Else
                        dtCalculoFim = rs("dtFimIntervalo").Value
                    End If
                End If

                ' Rows are not recorded when the indicator is inPerdeFerias. dtInicio keeps the
                ' unclipped start while dtFim is clipped, and NrDias is an inclusive calendar
                ' count: 01/02 to 20/02 gives 19 + 1 = 20.
                If PIndicador <> "inPerdeFerias" Then
                    ReDim Preserve glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1) + 1)
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicioPeriodo = PdtInicioPeriodo
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).CdMotivo = rs("cdAfastamento").Value
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicio = rs("dtInicioIntervalo").Value
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim = dtCalculoFim
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtRef = glbDtRef
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsSituacao = "A"
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).NrDias = DateDiff6("d", dtCalculoInicio, dtCalculoFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If

                cdFaltaAfastamento = rs("cdAfastamento").Value
                ' The total uses BuscaDiasFaltaAfast over the clipped range with filial, scale and
                ' installation, so it can differ from the calendar NrDias stored above.
                nrDiasAusencia = nrDiasAusencia + BuscaDiasFaltaAfast(dtCalculoInicio, dtCalculoFim, sFilial, sEscala, PTipoCalendario, XcdLocalInstalacao)

ProximaFaltaAfastamento:
                rs.MoveNext()
            Loop
            rs.Close()

        End If

        ' Attendance movements match only if they start or end inside the period, with a positive
        ' absence code and a situation other than 'S'.
        If PTipoCalendario = 7 Then

            sqlAfastamento = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
            sqlAfastamento = sqlAfastamento & " Where (MovimentoFrequencia.CdMatricula =" & CStr(PMatricula)
            sqlAfastamento = sqlAfastamento & "    and MovimentoFrequencia.SqContrato =" & CStr(PContrato) & ")"
            sqlAfastamento = sqlAfastamento & "   and ((MovimentoFrequencia.DtInicio Between '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) _
                                                               & "' and '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')"
            sqlAfastamento = sqlAfastamento & "     or (MovimentoFrequencia.DtFim Between '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) _
                                                               & "' and '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "'))"

            'Fim - Materia Especial # 21/12/2004
            sqlAfastamento = sqlAfastamento & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
            sqlAfastamento = sqlAfastamento & "   and  MovimentoFrequencia.cdAusencia > 0"

            '--- Inicio - Divisao de Ferias # 04/02/2005
            If pTpFerias = 0 Then
                If PBolean Then
                    sqlAfastamento = sqlAfastamento & "   and  " & PIndicador & " = -1)"
                Else
                    sqlAfastamento = sqlAfastamento & "   and  " & PIndicador & " = 'S')"
                End If
            Else
                sqlAfastamento = sqlAfastamento & ")"
            End If
            '--- Fim - Divisao de Ferias # 04/02/2005

            sqlAfastamento = sqlAfastamento & "   and  inSituacao <> 'S'"

            If supConsultaSQL(sqlAfastamento, 512, glbDatabaseEmpresaODBC, rs) = False Then
                VerificaDiasAusenAfast = 0
                Exit Function
            End If

            Do While rs.EOF = False

                If pTpFerias Then

                    VerificaPerdeSuspendeFalta(pTpFerias, rs("cdAusencia").Value, inPerdeFeriasAtivo, inSusPendeFeriasAtivo)

                    If PIndicador = "inPerdeFerias" Then
                        If inPerdeFeriasAtivo = False Then
                            GoTo ProximaFaltaAusencia
                        End If

                    ElseIf PIndicador = "inSusPendeFerias" Then
                        If inSusPendeFeriasAtivo = False Then
                            GoTo ProximaFaltaAusencia
                        End If

                    End If

                End If

                dtCalculoInicio = rs("dtInicio").Value
                dtCalculoFim = rs("dtFim").Value

                ' achouPeriodo stays -1 (True) while the row lies wholly inside the period, and it
                ' becomes 0 as soon as either end is clipped.
                Dim achouPeriodo As Short = -1
                If Format6(rs("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                    dtCalculoInicio = PdtInicioPeriodo
                    achouPeriodo = 0
                End If

                If Format6(rs("dtFim").Value, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                    dtCalculoFim = PdtFimPeriodo
                    achouPeriodo = 0
                End If

                ' In this branch every row that passes the filter is recorded, whatever the
                ' indicator. Stored dates are unclipped, while NrDias uses the clipped range. The
                ' situation starts as "FD" and becomes "FH" for hour-based rows.
                ReDim Preserve glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1) + 1)
                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicioPeriodo = PdtInicioPeriodo
                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).CdMotivo = rs("cdAusencia").Value
                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicio = rs("dtInicio").Value
                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim = rs("dtFim").Value
                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtRef = glbDtRef
                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsSituacao = "FD"

                ' nrHoras adds daytime, night-time and both excess hour columns.
                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).nrHoras = rs("nrHorasDiurnas").Value + rs("nrHorasNoturnas").Value + rs("nrHorasExcedeDiurnas").Value + rs("nrHorasExcedeNoturnas").Value

                'erro no relatório de ferias em que ha faltas com periodos em branco, 
                'qdo calculado diurnas +excedente; notunas +excedente
                If Format6(dtCalculoFim, "dd/mm/yyyy", 0, 0) <> "30/12/1899" Then
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).NrDias = DateDiff6("d", dtCalculoInicio, dtCalculoFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                Else
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).NrDias = 0
                End If

                If PIndicador = "inPerdeFerias" Then
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).inPerdeFerias = "S"
                End If

                cdFaltaAfastamento = rs("cdAusencia").Value
                ' Hour-based absences are turned into days through the daily scale. A positive
                ' value from the employee history overrides VerificaEscala when the two differ,
                ' and a 0 from the history keeps the original scale.
                If rs("INSITUACAO").Value = "H" Then

                    Dim escala As Double
                    Dim escala_historico As Double
                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsSituacao = "FH"


                    escala = VerificaEscala(rs("cdMatricula").Value, rs("Sqcontrato").Value, "Dia", Format6(rs("dtInicio").Value, "dd/mm/yyyy", 0, 0))
                    escala_historico = VerificaEscala_HistoricoFuncionario(rs("cdMatricula").Value, rs("Sqcontrato").Value, Format6(rs("dtInicio").Value, "dd/mm/yyyy", 0, 0))

                    If escala <> escala_historico Then
                        If escala_historico > 0 Then
                            escala = escala_historico
                        End If
                    End If

                    ' Only daytime hours count, and only when they exceed half a day, after which
                    ' they are rounded. Example: 12 hours with scale 8 gives 1.5, so Int(2.0) = 2
                    ' days; 3 hours gives 0.375, so 0 days.
                    If rs("nrHorasDiurnas").Value / escala > 0.5 Then
                        nrDiasAusencia = nrDiasAusencia + CStr(CShort(Int((rs("nrHorasDiurnas").Value / escala) + 0.5)))
                    Else
                        nrDiasAusencia = nrDiasAusencia + 0
                    End If

                Else
                    ' A row wholly inside the period uses its stored nrDias. A clipped row is
                    ' recounted over the clipped range.
                    If achouPeriodo Then
                        nrDiasAusencia += rs("nrDias").Value
                    Else
                        nrDiasAusencia = nrDiasAusencia + BuscaDiasFaltaAfast(dtCalculoInicio, dtCalculoFim, sFilial, sEscala, PTipoCalendario, XcdLocalInstalacao)
                    End If
                End If

ProximaFaltaAusencia:
                rs.MoveNext()
            Loop
            rs.Close()

        End If

        ' CShort raises an OverflowException if the total exceeds the Short range.
        VerificaDiasAusenAfast = CShort(nrDiasAusencia)

    End Function

    ''' <summary>
    ''' Returns a daily scale from the monthly payroll record. It reads qtIntegral for item 2200 and
    ''' calculation type 9 in the competence month that starts on day 1 of PData's month, and
    ''' divides it by 30: 240 gives 8, and a missing row gives 0.
    ''' </summary>
    Private Function VerificaEscala_HistoricoFuncionario(ByVal PMatricula As Integer,
                                                          ByVal PContrato As Short,
                                                          ByVal PData As String) As Double

        Dim strSql As String = _
            "Select qtIntegral " & _
            "From FichaFinanceira" & _
            " Where cdMatricula = " & PMatricula & _
            " And sqContrato = " & PContrato & _
            " And DtCompetencia = '" & Format6("01/" & Format6(PData, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "'" & _
            " And cdVerba = 2200" & _
            " And tpCalculo = 9"

        Dim retorno As Double = supValorSQL(strSql, 512, glbDatabaseEmpresaODBC, "qtIntegral", 0)
        Return retorno / 30
    End Function

End Module
