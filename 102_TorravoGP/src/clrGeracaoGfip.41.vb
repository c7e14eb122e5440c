' Works out, for the employee row in snpFuncionario and the month typed in mskdtCompetencia, which
' SEFIP movement code and movement date to report and whether the maternity flags apply.
' VerificaAfastamentos first clears the class-level fields LocCdMovimentacao, LocDtMovimentacao,
' locAfastMaternidade, locAfastMaternidade3108 and locinGerouBeneficio. It then loads the leaves
' that overlap the month, with their first two intervals, into a local array. A second pass turns
' each array entry into a code, sets the flags, and swaps the code when a leave ends inside the
' month. The results are left in those shared fields for the rest of the class to read.
Imports SULibrary

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    Private Sub VerificaAfastamentos()
        Dim snpHistoricoAfastamento As VBLibrary.DAORecordset
        Dim Afastamentos() As TypAfastamentos
        Dim intIndice As Short
        ' These fields are reset on every call so that one employee's values do not carry over to
        ' the next. For the skipped categories and for a failed query they keep these defaults.
        LocCdMovimentacao = ""
        LocDtMovimentacao = "0"
        locAfastMaternidade = False
        locAfastMaternidade3108 = False
        locinGerouBeneficio = False
        If snpFuncionario("cdCategoriaTrabalhador").Value = 11 Or snpFuncionario("cdCategoriaTrabalhador").Value = 13 Or snpFuncionario("cdCategoriaTrabalhador").Value = 14 Or snpFuncionario("cdCategoriaTrabalhador").Value = 15 Or snpFuncionario("cdCategoriaTrabalhador").Value = 16 Then
            'ja ajustado para categoria de trabalhador da tabela simplificada
        Else
            ' Element 0 is created but never filled, and entries are appended from index 1. This
            ' is why the later loop starts at 1, and why it does nothing when no leave qualifies.
            VBLibrary.VB6ArrayMethods.Redim6(Afastamentos, 0, 0)
            ' The month range runs from day 1 of the competence month to the day before day 1 of
            ' the next month. So a 30-day month ends on day 30. Dates are written as mm/dd/yyyy
            ' inside # literals. A leave qualifies if it starts or ends in that range, or is still
            ' open and started by the last day, or ends after the month and started by the last
            ' day.
            glbSQL = "SELECT HistoricoAfastamento.cdMotivoAfastamento,HistoricoAfastamento.DtInicioAfastamento, HistoricoAfastamento.DtFimAfastamento, MotivoAfastamento.cdSefipReincidencia,inGerouBeneficio"
            glbSQL = glbSQL & " FROM HistoricoAfastamento, MotivoAfastamento"
            glbSQL = glbSQL & " WHERE ((HistoricoAfastamento.CdMatricula=" & snpFuncionario("cdMatricula").Value & ")"
            glbSQL = glbSQL & " AND (HistoricoAfastamento.SqContrato=" & snpFuncionario("Sqcontrato").Value & "))"
            glbSQL = glbSQL & " AND (HistoricoAfastamento.CdMotivoAfastamento = MotivoAfastamento.cdAfastamento)"
            glbSQL = glbSQL & " AND (MotivoAfastamento.inParticipaSEFIP = -1)"
            glbSQL = glbSQL & " AND ((HistoricoAfastamento.DtInicioAfastamento Between #" & VBLibrary.VB6Methods.Format6(("01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "# And #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento Between #" & VBLibrary.VB6Methods.Format6(("01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "# And #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento is null"
            glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento >  #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#))"
            ' Ordering by start date means the array entries, and so the last values written to
            ' the shared fields, follow the order in which the leaves began.
            glbSQL = glbSQL & " ORDER BY HistoricoAfastamento.DtInicioAfastamento"
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpHistoricoAfastamento) Then Exit Sub
            Do Until snpHistoricoAfastamento.EOF
                Dim Intervalos As VBLibrary.DAORecordset
                Dim ContTamIntervaloAfast As Short
                ContTamIntervaloAfast = 0
                ' This flag is overwritten for each leave row. After the loop it holds the value
                ' from the last leave read, and the second pass uses that single value for every
                ' entry.
                locinGerouBeneficio = snpHistoricoAfastamento("inGerouBeneficio").Value
                glbSQL = "SELECT HistoricoAfastamentoIntervalo.sqIntervalo,HistoricoAfastamentoIntervalo.DtInicioIntervalo, HistoricoAfastamentoIntervalo.DtFimIntervalo, MotivoAfastamentoIntervalo.CdFGTS, MotivoAfastamentoIntervalo.cdFGTSRetorno, MotivoAfastamentoIntervalo.nrDiasAte"
                glbSQL = glbSQL & " FROM HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo"
                glbSQL = glbSQL & " WHERE (HistoricoAfastamentoIntervalo.CdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento)"
                glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.sqIntervalo = MotivoAfastamentoIntervalo.sqIntervalo)"
                glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.nrDiasDe = MotivoAfastamentoIntervalo.nrDiasDe)"
                glbSQL = glbSQL & " AND ((HistoricoAfastamentoIntervalo.CdMatricula=" & snpFuncionario("cdMatricula").Value & ")"
                glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.SqContrato=" & snpFuncionario("Sqcontrato").Value & "))"
                glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.CdAfastamento = " & snpHistoricoAfastamento("cdMotivoAfastamento").Value & ")"
                glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.dtInicioAfastamento = #" & VBLibrary.VB6Methods.Format6(snpHistoricoAfastamento("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#)"
                ' Only intervals 1 and 2 are read, in sequence order. Interval 1 always creates a
                ' new array entry first, and interval 2 then adjusts the entry that was just
                ' added.
                glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.sqIntervalo in(1,2))"
                glbSQL = glbSQL & " ORDER BY HistoricoAfastamentoIntervalo.sqIntervalo"
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, Intervalos) Then Exit Sub
                Do Until Intervalos.EOF
                    If Intervalos("sqIntervalo").Value = 1 Then
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Afastamentos, 0, VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1) + 1)
                        Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).cdAfastamento = snpHistoricoAfastamento("cdMotivoAfastamento").Value
                        Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).dtInicio = snpHistoricoAfastamento("dtInicioAfastamento").Value
                        ' An open-ended leave is stored with an empty end, so the end-of-month
                        ' check further down skips it.
                        Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).dtFim = If(VBLibrary.VB6Methods.IsDate6(snpHistoricoAfastamento("dtFimAfastamento").Value), snpHistoricoAfastamento("dtFimAfastamento").Value, "")
                        Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).cdSEFIP.Value = UCase(Intervalos("cdFGTS").Value)
                        If VBLibrary.VB6Methods.IsDate6(Intervalos("dtFimIntervalo").Value) Then
                            ' The length counts both ends. For example, an interval from day 1 to
                            ' day 15 gives 14 + 1 = 15 days. An interval with no end date gets
                            ' 9999.
                            ContTamIntervaloAfast = VBLibrary.VB6VariantMethods.DateDiff6("d", Intervalos("dtInicioIntervalo").Value, Intervalos("dtFimIntervalo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        Else
                            ContTamIntervaloAfast = 9999
                        End If
                        ' The recurrence code replaces the interval's FGTS code only when three
                        ' things hold: the interval is shorter than nrDiasAte, nrDiasAte is not
                        ' the 9999 marker, and the interval ends before the leave does. A missing
                        ' end counts as a far-future date. Example: with nrDiasAte 60, a 15-day
                        ' first interval inside a longer leave takes cdSefipReincidencia.
                        If ContTamIntervaloAfast < Intervalos("NrDiasAte").Value And Intervalos("NrDiasAte").Value <> 9999 And VBLibrary.VB6Methods.CDate6(If(VBLibrary.VB6Methods.IsDate6(Intervalos("dtFimIntervalo").Value), Intervalos("dtFimIntervalo").Value, "31/12/2999")) < VBLibrary.VB6Methods.CDate6(If(VBLibrary.VB6Methods.IsDate6(snpHistoricoAfastamento("dtFimAfastamento").Value), snpHistoricoAfastamento("dtFimAfastamento").Value, "31/12/9999")) Then
                            Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).cdSEFIP.Value = UCase(snpHistoricoAfastamento("cdSefipReincidencia").Value)
                        Else
                            Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).cdSEFIP.Value = UCase(Intervalos("cdFGTS").Value)
                        End If
                    Else
                        ' For the second interval, the code switches to that interval's FGTS code
                        ' only if the entry is not already on the recurrence code and the interval
                        ' starts before the last day of the competence month. The YYYYMMDD strings
                        ' compare in date order. The new code is also copied into
                        ' LocCdMovimentacao.
                        If UCase(Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).cdSEFIP.Value) <> UCase(snpHistoricoAfastamento("cdSefipReincidencia").Value) And VBLibrary.VB6Methods.Format6(Intervalos("dtInicioIntervalo").Value, "YYYYMMDD", 0, 0) < VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01/" & mskdtCompetencia.FormattedText)), "YYYYMMDD", 0, 0) Then
                            Afastamentos(VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)).cdSEFIP.Value = UCase(Intervalos("cdFGTS").Value)
                            LocCdMovimentacao = UCase(Intervalos("cdFGTS").Value)
                        End If
                    End If
                    Intervalos.MoveNext()
                Loop
                Intervalos.Close()
                snpHistoricoAfastamento.MoveNext()
            Loop
            snpHistoricoAfastamento.Close()
            ' Each pass overwrites LocCdMovimentacao, so the value left at the end comes from the
            ' last entry. The maternity flags are only ever set to true here, never cleared, so
            ' any single entry can raise them.
            For intIndice = 1 To VBLibrary.VB6ArrayMethods.UBound6(Afastamentos, 1)
                ' With this option selected, the code is cleared for each entry and kept only when
                ' the benefit flag is set or the code is Q1 to Q6. The movement date is then the
                ' day before the leave starts. With the other option, every code is taken as is
                ' and LocDtMovimentacao stays at its reset value.
                If optTipoSEFIP1.Value Then
                    LocCdMovimentacao = ""
                    If locinGerouBeneficio Or UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value)) = "Q1" Or UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value)) = "Q2" Or UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value)) = "Q3" Or UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value)) = "Q4" Or UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value)) = "Q5" Or UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value)) = "Q6" Then
                        LocCdMovimentacao = UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value))
                        LocDtMovimentacao = DateAdd("d", -1, Afastamentos(intIndice).dtInicio)
                    End If
                Else
                    LocCdMovimentacao = UCase(Trim(Afastamentos(intIndice).cdSEFIP.Value))
                End If
                Select Case UCase(LocCdMovimentacao)
                    Case "Q1", "Q2", "Z1"
                        'licenca maternidade
                        If VBLibrary.VB6Methods.CDate6(Afastamentos(intIndice).dtInicio) < VBLibrary.VB6Methods.CDate6("01/09/2003") Then
                            locAfastMaternidade3108 = 1
                        End If
                    Case Else
                End Select
                ' These checks run before the end-of-month swap below. So a Q1 entry still raises
                ' the flags even if its code then becomes Z1.
                Select Case UCase(LocCdMovimentacao)
                    Case "Q1", "Q2", "Q3", "Q4", "Q5", "Q6", "Q7"
                        locAfastMaternidade = True
                    Case "Z1"
                        locAfastMaternidade = True
                    Case Else
                End Select
                ' When no benefit was generated and the leave ends in the competence month, the
                ' leave code is swapped for its matching Z code. For example, O2 becomes Z3, and
                ' P1, P2, P3, Y and X all become Z5. Codes not listed stay unchanged.
                If Not locinGerouBeneficio Then
                    If VBLibrary.VB6Methods.IsDate6(Afastamentos(intIndice).dtFim) Then
                        If VBLibrary.VB6Methods.Format6(Afastamentos(intIndice).dtFim, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                            Select Case UCase(LocCdMovimentacao)
                                Case "Q1"
                                    LocCdMovimentacao = "Z1"
                                Case "O1"
                                    LocCdMovimentacao = "Z2"
                                Case "O2"
                                    LocCdMovimentacao = "Z3"
                                Case "O3"
                                    LocCdMovimentacao = "Z6"
                                Case "P1", "P2", "P3", "Y", "X"
                                    LocCdMovimentacao = "Z5"
                                Case Else
                            End Select
                        End If
                    End If
                End If
            Next intIndice
            ' A positive value in this class field raises the maternity flag even when no leave
            ' set it. This check only runs for the categories that go through the leave lookup.
            If locVlTotalParcelaDecimo_1400 > 0 Then
                locAfastMaternidade = True
            End If
        End If
    End Sub

End Class
