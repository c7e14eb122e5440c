' Builds yearly service-time rows for one registration and contract in the shared array
' LocTabelaTempo, and can also add a period to glfMtzHistoricoTempo. When other employments are
' checked, the contract option reads the contract's service-time history, splits each record into
' calendar years and merges it into rows keyed by registration, contract and year. The person
' options hand that work to subAlimentaTempoSeparado instead. Every run then appends one row per
' year from admission to the end date and fills each row's day counts from subBuscaDias and
' clsHistoricoTSReversao.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clrCertidaoTempoServico
    Inherits SUControlador

    ''' <summary>
    ''' PMatricula and PContrato select only the history query; every row is keyed by the fields
    ''' LoccdMatricula and locSqcontrato, so these should describe the same contract. Pdtadmissao
    ''' must parse as a date. PdtRescisao may hold any value that is not a date.
    ''' </summary>
    Private Sub subCriaTabelaTempo(PMatricula, PContrato, Pdtadmissao, PdtRescisao)
        Dim lNrDiasEstat As Short
        Dim lNrDiasNormal As Short, lNrDiasProjet30 As Short
        Dim lNrDiasProjet20 As Short
        Dim i As Short, lMes As Short, lDiaMesEsp As Short
        Dim lDiaAno As Short, lAno As Short
        Dim lMesAgente As String
        Dim lincluiu As Short
        Dim lcountespecial As Short
        Dim lcomp As Short
        Dim lComp2 As String = ""
        Dim lcdMatricula As Integer, lsqcontrato As Short
        Dim lrpc As DAORecordset
        Try
            ' -1 is True in VB, so the first row handled in the history loop is recorded in
            ' lincluiu and lMesAgente.
            lcountespecial = -1
            Dim locHTRevFeito As New clsHistoricoTSReversao
            Dim lAnoInicio As Short, lMesInicio As Short
            Dim lAnoFim As Short
            Dim lIndice As Short

            Dim lanoIniTotal, lAnoFimTotal, lMesFimTotal As Short

            ' The first block runs only when other employments are checked, and it does nothing
            ' when no option matches. The admission-to-end block below runs in every case.
            If chkOutrosEmpregos.Value = vbChecked Then
                If optTempPessoa.Value Or optTempPessoaINSS.Value Then
                    subAlimentaTempoSeparado(snpPessoa("cdPessoa").Value)
                ElseIf optTempContrato.Value Then 'Tempo de Contrato
                    ' Joins each history entry to its contract link on person, start date and
                    ' sequence. Only entries flagged inTempoServico = -1 are read. The result is
                    ' ordered by start date so rows for a year build up in time order.
                    glbSQL = "Select HistoricoTempoServicoContr.cdMatricula, HistoricoTempoServicoContr.sqContrato, "
                    glbSQL = glbSQL & " HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.nrDias,"
                    glbSQL = glbSQL & " HistoricoTempoServico.nmEmpresa, HistoricoTempoServico.inImprimeSeparado "
                    glbSQL = glbSQL & " from HistoricoTempoServico, HistoricoTempoServicoContr "
                    glbSQL = glbSQL & " where (HistoricoTempoServicoContr.cdMatricula =" & Val(PMatricula)
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & Val(PContrato) & ")"
                    glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                    glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                    glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
                    glbSQL = glbSQL & " and inTempoServico =-1"


                    glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                    ' If the recordset can't be opened, the whole method ends here and the
                    ' admission rows are not built.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardScrollLocking, glbPlataforma, lrpc) Then Exit Sub

                    While Not lrpc.EOF
                        ' An entry dated 01/01/1900 becomes its own row with an empty year and its
                        ' nrDias as the day count. It is never merged with other rows.
                        If lrpc("dtDe").Value = "01/01/1900" Then
                            ReDim Preserve LocTabelaTempo(UBound6(LocTabelaTempo, 1) + 1)
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo1 = Str6(LoccdMatricula)
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo2 = Str6(locSqcontrato)
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo3 = ""
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo4 = CStr(lrpc("NrDias").Value)
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo5 = "0"
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo6 = "0"
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo7 = CStr(lrpc("cdAgenteNocivo").Value)
                        Else
                            ' LocDiaAnt grows by the inclusive length of each dated entry, e.g.
                            ' 01/01/2019 to 31/01/2019 adds 31.
                            LocDiaAnt = LocDiaAnt + (DateDiff6("d", lrpc("dtDe").Value, lrpc("dtAte").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                            lAnoInicio = Year(CDate(lrpc("dtDe").Value))
                            lAnoFim = Year(CDate(lrpc("dtAte").Value))
                            ' An entry is split at year ends, e.g. 15/11/2019 to 10/02/2020 gives
                            ' 47 days for 2019 (15/11 to 31/12) and 41 days for 2020 (01/01 to
                            ' 10/02).
                            For lAno = lAnoInicio To lAnoFim
                                lMesInicio = IIf(lAno = Year(CDate(lrpc("dtDe").Value)), Month(CDate(lrpc("dtDe").Value)), 1)
                                lDiaMesEsp = IIf(lAno = Year(CDate(lrpc("dtDe").Value)), Day(CDate(lrpc("dtDe").Value)), 1)
                                lMesFimTotal = IIf(lAno = Year(CDate(lrpc("dtAte").Value)), Month(CDate(lrpc("dtAte").Value)), 12)
                                lDiaAno = IIf(lAno = Year(CDate(lrpc("dtAte").Value)), Day(CDate(lrpc("dtAte").Value)), "31")

                                ' Despite its name, lMes holds an inclusive day count for this
                                ' year's part of the entry. The date strings are built day-first,
                                ' as dd/mm/yyyy.
                                lMes = DateDiff6("d", lDiaMesEsp & "/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, lDiaAno & "/" & Format6(lMesFimTotal, "00", 0, 0) & "/" & lAno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                                If Val(lrpc("cdMatricula").Value) > 0 Then
                                    lcdMatricula = lrpc("cdMatricula").Value
                                    lsqcontrato = lrpc("sqContrato").Value

                                    ' The three counters passed last are the ones added to the row
                                    ' below. They are refreshed only for entries that carry a
                                    ' registration.
                                    subBuscaDias(lcdMatricula, lsqcontrato, lDiaMesEsp & "/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, lDiaAno & "/" & Format6(lMesFimTotal, "00", 0, 0) & "/" & lAno, 2, lNrDiasProjet30, lNrDiasNormal, lNrDiasProjet20)
                                End If

                                lcomp = 0
                                ' Looks for an existing row of the same registration, contract and
                                ' four-digit year, starting at index 1. A match adds this part's
                                ' days, its Projet20 days and its normal days to that row.
                                For i = 1 To UBound6(LocTabelaTempo, 1)
                                    If LocTabelaTempo(i).campo1 = Str6(LoccdMatricula) And LocTabelaTempo(i).campo2 = Str6(locSqcontrato) And LocTabelaTempo(i).campo3 = Format6(lAno, "0000", 0, 0) Then
                                        LocTabelaTempo(i).campo4 = Str6(Val(LocTabelaTempo(i).campo4) + lMes)
                                        LocTabelaTempo(i).campo5 = Str6(Val(LocTabelaTempo(i).campo5) + lNrDiasProjet20)
                                        LocTabelaTempo(i).campo6 = Str6(Val(LocTabelaTempo(i).campo6) + lNrDiasNormal)
                                        lcomp = -1
                                        Exit For
                                    End If
                                Next
                                ' With no match, a new row is appended and its noxious-agent code
                                ' is taken from this entry. Merged rows keep the code of the row's
                                ' first entry.
                                If lcomp = 0 Then
                                    ReDim Preserve LocTabelaTempo(UBound6(LocTabelaTempo, 1) + 1)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo1 = Str6(LoccdMatricula)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo2 = Str6(locSqcontrato)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo3 = Format6(lAno, "0000", 0, 0)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo4 = Str6(lMes)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo5 = Str6(lNrDiasProjet20)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo6 = Str6(lNrDiasNormal)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo7 = CStr(lrpc("cdAgenteNocivo").Value)
                                End If

                                ' Runs only once, so lincluiu and lMesAgente point at the first
                                ' row written in this loop.
                                If lcountespecial Then
                                    lcountespecial = 0
                                    lincluiu = UBound6(LocTabelaTempo, 1)
                                    lMesAgente = CStr(lrpc("dtDe").Value)
                                End If

                            Next
                        End If
                        lrpc.MoveNext()
                    End While
                    lrpc.Close()
                End If
            End If

            ' Lista tempo de admissão ate a rescisão (caso a pessoa ainda esteja trabalando adiciona o dia final do ano)
            lcountespecial = -1
            ' Reset so that lincluiu ends up holding the first row appended by the
            ' admission-to-end loop. The last-month correction after that loop depends on this.
            lincluiu = 0

            ' Without a valid termination date, the reference date locDtRef closes the last year.
            If IsDate6(PdtRescisao) Then
                lComp2 = PdtRescisao
            Else
                lComp2 = locDtRef
            End If

            lanoIniTotal = Year(CDate(Pdtadmissao))
            lAnoFimTotal = Year(CDate(lComp2))
            ' Appends one row per calendar year. campo10 is the first day of the start month,
            ' which is the admission month in the first year and January after that. campo11 is
            ' the year's end date.
            For lAno = lanoIniTotal To lAnoFimTotal

                ReDim Preserve LocTabelaTempo(UBound6(LocTabelaTempo, 1) + 1)
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo1 = Str6(LoccdMatricula)
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo2 = Str6(locSqcontrato)
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo3 = Format6(lAno, "0000", 0, 0)
                lMesInicio = IIf(lAno = Year(CDate(Pdtadmissao)), Month(CDate(Pdtadmissao)), 1)
                lMesFimTotal = IIf(lAno = Year(CDate(lComp2)), Month(CDate(lComp2)), 12)
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo10 = CDate6("01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno)
                If IsDate6(PdtRescisao) Then
                    If Year(CDate(PdtRescisao)) = lAno Then

                        LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11 = CDate6(PdtRescisao)
                        ' The INSS standard counts 30 days per whole month before the termination
                        ' month, plus the termination day. For example, 15/03/2020 gives 2 × 30 +
                        ' 15 = 75. The count starts in January whatever lMesInicio is.
                        If chkApuracaoPadraoINSS.Value = vbChecked Then
                            lMes = (DateDiff6("m", "01/01/" & Year(CDate(PdtRescisao)), PdtRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * 30) + Day(CDate(PdtRescisao))
                        Else
                            ' Otherwise the count is inclusive calendar days from the first of the
                            ' start month to the termination date.
                            lMes = DateDiff6("d", "01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, Format6(PdtRescisao, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        End If
                    ElseIf lAno = Year(CDate(lComp2)) Then
                        LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11 = CDate6(lComp2)
                        lMes = DateDiff6("d", "01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, lComp2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    Else
                        LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11 = CDate6(UltimoDiaMes(lMesFimTotal, lAno) & "/" & Format6(lMesFimTotal, "00", 0, 0) & "/" & lAno)
                        lMes = DateDiff6("d", "01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, UltimoDiaMes(lMesFimTotal, lAno) & "/" & Format6(lMesFimTotal, "00", 0, 0) & "/" & lAno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    End If
                Else
                    If lAno = Year(CDate(lComp2)) Then
                        LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11 = CDate6(lComp2)
                        lMes = DateDiff6("d", "01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, lComp2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    Else
                        LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11 = CDate6(UltimoDiaMes(lMesFimTotal, lAno) & "/" & Format6(lMesFimTotal, "00", 0, 0) & "/" & lAno)
                        lMes = DateDiff6("d", "01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, UltimoDiaMes(lMesFimTotal, lAno) & "/" & Format6(lMesFimTotal, "00", 0, 0) & "/" & lAno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    End If
                End If


                ' Day breakdowns cover the same span as the row: up to the end date in the last
                ' year, and up to the last day of December in the other years.
                If lAno = Year(CDate(lComp2)) Then
                    subBuscaDias(LoccdMatricula, locSqcontrato, "01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, lComp2, 2, lNrDiasProjet30, lNrDiasNormal, lNrDiasProjet20)
                Else
                    subBuscaDias(LoccdMatricula, locSqcontrato, "01/" & Format6(lMesInicio, "00", 0, 0) & "/" & lAno, UltimoDiaMes(lMesFimTotal, lAno) & "/" & Format6(lMesFimTotal, "00", 0, 0) & "/" & lAno, 2, lNrDiasProjet30, lNrDiasNormal, lNrDiasProjet20)
                End If

                ' Each reversal type is counted over campo10 to campo11. The PTSE and PTSI counts
                ' are stored directly. The PTR count is kept in lNrDiasEstat so that the February
                ' step can still reduce it.
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo12 = CStr(locHTRevFeito.NrDiasTipoMovimento(LoccdMatricula, locSqcontrato, CDate(LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo10), CDate(LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11), Enums.TipoMovtoHistoricoTS.ReversaoPTSE))

                lNrDiasEstat = locHTRevFeito.NrDiasTipoMovimento(LoccdMatricula, locSqcontrato, CDate(LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo10), CDate(LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11), Enums.TipoMovtoHistoricoTS.ReversaoPTR)

                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo14 = locHTRevFeito.NrDiasTipoMovimento(LoccdMatricula, locSqcontrato, CDate(LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo10), CDate(LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo11), Enums.TipoMovtoHistoricoTS.ReversaoPTSI)


                ' Values are compared as month-and-day numbers, e.g. month 1 and day 01 give 101,
                ' which is compared with 228 for 28 February. lDiaMesEsp and lDiaAno are not set
                ' in this loop; they hold values from the history loop, or zero if it did not run.
                ' The step applies only in leap years and when glbConsiderar28DiasFevereiroBisexto
                ' is set.
                If Val(lMesInicio & Format6(lDiaMesEsp, "00", 0, 0)) < 228 And Val(lMesFimTotal & Format6(lDiaAno, "00", 0, 0)) > 228 And AnoEhBissexto(Val(LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo3)) And glbConsiderar28DiasFevereiroBisexto Then
                    ' Removes 29 February, e.g. a full 2020 row becomes 365 days. The matching day
                    ' is taken from the first of Projet20, normal or PTR that is above zero.
                    lMes = lMes - 1
                    If lNrDiasProjet20 > 0 Then
                        lNrDiasProjet20 = lNrDiasProjet20 - 1
                    ElseIf lNrDiasNormal > 0 Then
                        lNrDiasNormal = lNrDiasNormal - 1
                    ElseIf lNrDiasEstat > 0 Then
                        lNrDiasEstat = lNrDiasEstat - 1
                    End If
                End If

                ' Counts are stored as strings, and Str6 output can carry a leading space. Readers
                ' convert them with Val.
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo13 = CStr(lNrDiasEstat)
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo4 = Str6(lMes)
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo5 = Str6(lNrDiasProjet20)
                LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo6 = Str6(lNrDiasNormal)

                If lcountespecial Then
                    lcountespecial = 0
                    lincluiu = UBound6(LocTabelaTempo, 1)
                End If
            Next

            'Grava o último Mês
            If lincluiu > 0 Then
                ' Corrects the first row, which was counted from the first of the admission month.
                ' For INSS, admission on 10/03/2020 gives 9 months × 30 + (30 − 9) = 291, taking
                ' month counts as DateDiff does. This value replaces the row's count.
                If chkApuracaoPadraoINSS.Value = vbChecked Then
                    LocTabelaTempo(lincluiu).campo4 = CStr((DateDiff6("m", Pdtadmissao, "31/12/" & Year(CDate(Pdtadmissao)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * 30) + (30 - DateDiff6("d", "01/" & Month(CDate(Pdtadmissao)) & "/" & Year(CDate(Pdtadmissao)), Pdtadmissao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
                Else
                    ' Otherwise, the days before admission in that month are subtracted. For
                    ' example, 10/03/2020 to 31/12/2020 counts 306 days from 01/03, minus 9, which
                    ' leaves 297.
                    LocTabelaTempo(lincluiu).campo4 = CStr(Val(LocTabelaTempo(lincluiu).campo4) - DateDiff6("d", "01/" & Month(CDate(Pdtadmissao)) & "/" & Year(CDate(Pdtadmissao)), Pdtadmissao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                End If
            End If

            'TSE
            If optTempPessoa.Value Or optTempPessoaINSS.Value Then

                ' For the person options, one period from admission to the end date is appended to
                ' glfMtzHistoricoTempo. It is marked as not printed separately.
                lIndice = UBound6(glfMtzHistoricoTempo, 1) + 1
                ReDim Preserve glfMtzHistoricoTempo(lIndice)

                glfMtzHistoricoTempo(lIndice).dtInicial = Pdtadmissao
                glfMtzHistoricoTempo(lIndice).dtFinal = lComp2
                glfMtzHistoricoTempo(lIndice).InImprimeSeparado = False

            End If
            locHTRevFeito = Nothing

        Catch ex As Exception
            ' Any error is shown as a translated message. Rows already appended to LocTabelaTempo
            ' stay in the array.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
End Class
