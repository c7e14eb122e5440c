' Builds the type 32 movement records of the GFIP/SEFIP file for the current employee held in
' snpFuncionario, for the competence typed in mskdtCompetencia. It first writes a rescission
' movement, when one applies, and then collects the employee's leave intervals that touch the
' competence into a local array, choosing a leave code and a return code for each one. It then
' walks that array and writes a leave record and, if the leave ends in the competence, a return
' record through GravaRegistro32. It shares state with the rest of the partial class through
' glbSQL, LocCdMovimentacao, LocDtMovimentacao, LocInRecolheGRFP and LocRegistro30. snpFuncionario
' must already be positioned on the employee before the call.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Most of the filtering rules below leave with Exit Sub, so the first leave that fails a rule
    ''' ends the work for this employee, and later leaves in the array are never written.
    ''' </summary>
    Private Sub ProcessaRegistro32()
        ' Element 0 is only a placeholder created by Redim6; real leaves start at index 1, so an
        ' upper bound of 0 means that no leave was found.
        Dim ArrayAfastamento() As TypAfastamentos
        Dim SnpIntervalos As DAORecordset
        ' Despite its name, this holds the length of the current interval in days, counting both
        ' ends, or 9999 when the interval has no valid end date.
        Dim Sqintervalo As Int16
        Dim intContador As Int16

        Try
            'M000756 - GRDP
            Select Case snpFuncionario![cdCategoriaTrabalhador].Value
                ' Only these worker categories produce type 32 records; for any other category the
                ' method does nothing.
                Case 1, 2, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21
                    'Gera registro R1 para Intermitente
                    If snpFuncionario![cdCategoriaTrabalhador].Value = 4 And snpFuncionario![cdCategoriaTrabalhador_eSocial].Value <> 111 Then
                        GravaRegistro32Intermitente("R1")
                    End If

                    ' Complementary-calculation path: a rescission movement is written only if
                    ' FGTS applies or the calculation type is 1 or 2 or a benefit was generated,
                    ' and only if the previous competence's type 30 record is not blank.
                    If optTipoSEFIP1.Value = True AndAlso snpFuncionario![idMatriculaCalculoComplementar].Value Then
                        If (UCase(snpFuncionario![tpFGTS].Value) <> "N" Or InLng(snpFuncionario![tpCalculo].Value, "1,2") Or locinGerouBeneficio) And VB6Methods.Len6(Trim(glfRegistro30CompetenciaAnterior)) > 0 Then
                            ' Sets the movement code and date that GravaRegistro32Rescisao reads,
                            ' so this call must come before that write.
                            subBuscaCdMovimentacao32()
                            If InLng(snpFuncionario![tpCalculo].Value, "1,2") Then

                                Call GravaRegistro32Rescisao()
                            ElseIf snpFuncionario![IndConselheiroCI].Value = 1 Then
                                'Não Gera Registro para dirigente por CI
                            End If
                        End If
                    ElseIf True Then
                        Dim RecordsetHistoricoRescisao As DAORecordset
                        Dim RecordsetIntervaloDesligamento As DAORecordset

                        ' Cleared first so that, when no dismissal row matches,
                        ' GravaRegistro32Rescisao is never reached with a code left over from
                        ' another employee.
                        LocCdMovimentacao = ""
                        LocDtMovimentacao = "0"

                        If IsDate(snpFuncionario![dtRescisao].Value) Then
                            'Gera Movimentação para Desligamento
                            glbSQL = "SELECT TOP 1 * FROM HistoricoRescisao "
                            glbSQL = glbSQL & "WHERE  HistoricoRescisao.cdMatricula = " & snpFuncionario![cdMatricula].Value
                            glbSQL = glbSQL & " AND  HistoricoRescisao.sqContrato = " & snpFuncionario![Sqcontrato].Value

                            ' If the query cannot be opened, control jumps past the whole method,
                            ' including the leave processing.
                            If Not supCreateRecordset( _
                               glbSQL, 0, _
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.tpUpdate, _
                               glbPlataforma, _
                               RecordsetHistoricoRescisao) _
                               Then GoTo ProcessaRegistro32Exit

                            ' Only the first rescission row for this contract is used, because of
                            ' TOP 1.
                            If RecordsetHistoricoRescisao.EOF = False Then
                                glbSQL = "SELECT TOP 1 * FROM IntervaloDesligamento "
                                glbSQL = glbSQL & "WHERE  cdDesligamento = " & RecordsetHistoricoRescisao![cdDesligamento].Value
                                ' The two NOT conditions together keep the band with vlmesesminimo
                                ' <= months of service <= vlmesesmaximo; for example, 14 months
                                ' matches a band of 12 to 24 but not a band of 0 to 12.
                                glbSQL = glbSQL & " and not vlmesesminimo > " & RecordsetHistoricoRescisao![NrMesesServico].Value
                                glbSQL = glbSQL & " and not vlmesesmaximo < " & RecordsetHistoricoRescisao![NrMesesServico].Value

                                If Not supCreateRecordset( _
                                   glbSQL, 0, _
                                   glbDatabase, glbDataBaseODBC, _
                                   TipoRecordset.tpUpdate, _
                                   glbPlataforma, _
                                   RecordsetIntervaloDesligamento) _
                                   Then GoTo ProcessaRegistro32Exit

                                If RecordsetIntervaloDesligamento.EOF = False Then
                                    ' The FGTS movement code comes from the matching
                                    ' months-of-service band, while the date and the GRFP flag
                                    ' come from the rescission row itself.
                                    LocCdMovimentacao = UCase(Trim(RecordsetIntervaloDesligamento![CdMovimentacaoFgts].Value))
                                    LocDtMovimentacao = RecordsetHistoricoRescisao![dtRescisao].Value
                                    LocInRecolheGRFP = RecordsetHistoricoRescisao![InRecolheGRFP].Value

                                    Call GravaRegistro32Rescisao()
                                End If
                                RecordsetIntervaloDesligamento.Close()
                            End If
                            RecordsetHistoricoRescisao.Close()
                        End If
                    End If

                    ' Reset again so that the leave records below never inherit the rescission
                    ' code or date.
                    LocCdMovimentacao = ""
                    LocDtMovimentacao = "0"

                    'Gera Movimentação para Afastamento
                    VB6ArrayMethods.Redim6(ArrayAfastamento, 0, 0)

                    ' The leave query keeps only reasons flagged inParticipaSEFIP = -1 and only
                    ' leaves that overlap the competence month: those starting in it, ending in
                    ' it, open and started by its last day, or ending after it and started by its
                    ' last day.
                    glbSQL = "SELECT HistoricoAfastamento.cdMotivoAfastamento,HistoricoAfastamento.DtInicioAfastamento, HistoricoAfastamento.DtFimAfastamento,MotivoAfastamento.cdSefipReincidencia"
                    glbSQL = glbSQL & " FROM HistoricoAfastamento, MotivoAfastamento"
                    glbSQL = glbSQL & " WHERE ((HistoricoAfastamento.CdMatricula=" & snpFuncionario![cdMatricula].Value & ")"
                    glbSQL = glbSQL & " AND (HistoricoAfastamento.SqContrato=" & snpFuncionario![Sqcontrato].Value & "))"
                    glbSQL = glbSQL & " AND (HistoricoAfastamento.CdMotivoAfastamento = MotivoAfastamento.cdAfastamento)"
                    glbSQL = glbSQL & " AND (MotivoAfastamento.inParticipaSEFIP = -1)"
                    ' The month window runs from day 01 of the competence to one month later minus
                    ' one day, so a February competence in a leap year ends on the 29th; the dates
                    ' are written as mm/dd/yyyy between # marks.
                    glbSQL = glbSQL & " AND ((HistoricoAfastamento.DtInicioAfastamento Between #" & VB6Methods.Format6(CStr("01/") & CStr(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, CStr("01/") & CStr(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)))), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento Between #" & VB6Methods.Format6(CStr("01/") & CStr(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, CStr("01/") & CStr(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)))), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento is null"
                    glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, CStr("01/") & CStr(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)))), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento >  #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, CStr("01/") & CStr(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)))), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, CStr("01/") & CStr(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0)))), "mm/dd/yyyy", 0, 0) & "#))"
                    ' Ordering by start date fixes the order in which the leaves fill the array
                    ' and therefore the order of the written records.
                    glbSQL = glbSQL & " ORDER BY HistoricoAfastamento.DtInicioAfastamento"

                    If Not supCreateRecordset( _
                       glbSQL, 0, _
                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                       TipoRecordset.tpUpdate, _
                       glbPlataforma, _
                       SnpHistoricoAfastamento) _
                       Then GoTo ProcessaRegistro32Exit

                    Do While SnpHistoricoAfastamento.EOF = False
                        Sqintervalo = 0
                        ' A null interval end comes back as 0 rather than null, so DtFimIntervalo
                        ' always has a value, and IsDate6 later decides whether it counts as a
                        ' real end.
                        glbSQL = "SELECT HistoricoAfastamentoIntervalo.sqIntervalo,HistoricoAfastamentoIntervalo.dtInicioAfastamento,HistoricoAfastamentoIntervalo.DtInicioIntervalo, CASE WHEN HistoricoAfastamentoIntervalo.DtFimIntervalo IS NULL THEN 0 ELSE HistoricoAfastamentoIntervalo.DtFimIntervalo END AS DtFimIntervalo,"
                        glbSQL = glbSQL & " MotivoAfastamentoIntervalo.CdFGTS, MotivoAfastamentoIntervalo.cdFGTSRetorno, MotivoAfastamentoIntervalo.nrDiasAte "
                        glbSQL = glbSQL & " FROM HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo"
                        glbSQL = glbSQL & " WHERE (HistoricoAfastamentoIntervalo.CdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento)"
                        glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.sqIntervalo = MotivoAfastamentoIntervalo.sqIntervalo)"
                        glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.nrDiasDe = MotivoAfastamentoIntervalo.nrDiasDe)"
                        glbSQL = glbSQL & " AND ((HistoricoAfastamentoIntervalo.CdMatricula=" & snpFuncionario![cdMatricula].Value & ")"
                        glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.SqContrato=" & snpFuncionario![Sqcontrato].Value & "))"
                        ' Intervals are matched to their leave by reason code and leave start
                        ' date, and are joined to their reason rule on reason, sequence and
                        ' nrDiasDe.
                        glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.CdAfastamento = " & SnpHistoricoAfastamento![cdMotivoAfastamento].Value & ")"
                        glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.dtInicioAfastamento = #" & VB6Methods.Format6(SnpHistoricoAfastamento![dtInicioAfastamento].Value, "mm/dd/yyyy", 0, 0) & "#)"
                        ' Only intervals 1 and 2 of each leave are read, in sequence order, and
                        ' each one becomes its own array entry.
                        glbSQL = glbSQL & " AND (HistoricoAfastamentoIntervalo.sqIntervalo in(1,2))"
                        glbSQL = glbSQL & " ORDER BY HistoricoAfastamentoIntervalo.sqIntervalo"

                        If Not supCreateRecordset( _
                           glbSQL, 0, _
                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                           TipoRecordset.tpUpdate, _
                           glbPlataforma, _
                           SnpIntervalos) _
                           Then GoTo ProcessaRegistro32Exit

                        Do While SnpIntervalos.EOF = False
                            ' The array grows by one entry per interval, and every assignment
                            ' below targets the new last entry through UBound6.
                            VB6ArrayMethods.RedimPreserve6(ArrayAfastamento, 0, VB6ArrayMethods.UBound6(ArrayAfastamento, 1) + 1)
                            ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdAfastamento = SnpHistoricoAfastamento![cdMotivoAfastamento].Value
                            ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).sqIntervalo = SnpIntervalos!sqIntervalo.Value
                            ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).dtInicioAfastamento = SnpHistoricoAfastamento![dtInicioAfastamento].Value
                            ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).dtInicio = SnpIntervalos![DtInicioIntervalo].Value
                            ' A missing end is stored as an empty string, which the later IsDate6
                            ' checks treat as an open leave.
                            ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).dtFim = If(VB6Methods.IsDate6(SnpIntervalos![DtFimIntervalo].Value), SnpIntervalos![DtFimIntervalo].Value, "")

                            ' When the O3/P3 check passes and the interval ends in the competence
                            ' after at most 15 days, the interval's own codes are taken; for
                            ' example, days 1 to 15 give DateDiff 14 plus 1, which is 15.
                            If VerificarAfastamentoFuncionarioO3P3(snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value, locDtCompetencia, False, "") Then
                                If VB6Methods.Format6(SnpIntervalos![dtFimIntervalo].Value, "yyyymm", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) And VB6VariantMethods.DateDiff6("d", SnpIntervalos![dtInicioIntervalo].Value, SnpIntervalos![dtFimIntervalo].Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 <= 15 Then
                                    ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIP.Value = UCase(SnpIntervalos![CdFGTS].Value)
                                    ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIPRetorno.Value = UCase(SnpIntervalos![CdFGTSRetorno].Value)
                                End If
                            End If

                            ' The return code is reset to two spaces here, after the check above,
                            ' so only the rules below decide its final value.
                            ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIPRetorno.Value = "  "

                            'D000868
                            If VB6Methods.IsDate6(SnpIntervalos![dtFimIntervalo].Value) = True And VB6Methods.Format6(VB6Methods.Format6(SnpIntervalos![dtFimIntervalo].Value, "0000", 0, 0), "yyyy", 0, 0) > 1900 Then
                                ' DateDiff counts whole days, so 1 is added to include both ends;
                                ' an interval from the 3rd to the 10th gives 7 plus 1, which is 8
                                ' days.
                                Sqintervalo = VB6VariantMethods.DateDiff6("d", _
                                     SnpIntervalos![dtInicioIntervalo].Value, _
                                     SnpIntervalos![dtFimIntervalo].Value, _
                                     FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            Else
                                Sqintervalo = 9999
                            End If

                            ' The recurrence code from the reason is used only if the interval is
                            ' shorter than NrDiasAte, NrDiasAte is not 9999, and the last
                            ' comparison holds; because both sides pick the same value when the
                            ' end is a date, that comparison is true only when there is no real
                            ' end date.
                            If Sqintervalo < SnpIntervalos![NrDiasAte].Value And SnpIntervalos![NrDiasAte].Value <> 9999 And VB6Methods.CDate6( _
                                 If(VB6Methods.IsDate6(SnpIntervalos![dtFimIntervalo].Value) = True, SnpIntervalos![dtFimIntervalo].Value, "31/12/2999")) < VB6Methods.CDate6(If(VB6Methods.IsDate6(SnpIntervalos![dtFimIntervalo].Value) = True, SnpIntervalos![dtFimIntervalo].Value, "31/12/9999")) Then
                                ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIP.Value = UCase(SnpHistoricoAfastamento![cdSefipReincidencia].Value)

                                ' With a recurrence code, P2 pairs with return Z5 and O2 pairs
                                ' with return Z3; any other recurrence code keeps the two-space
                                ' return.
                                If UCase(SnpHistoricoAfastamento![cdSefipReincidencia].Value) = "P2" Then
                                    ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIPRetorno.Value = "Z5"

                                ElseIf UCase(SnpHistoricoAfastamento![cdSefipReincidencia].Value) = "O2" Then
                                    ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIPRetorno.Value = "Z3"

                                End If
                            Else
                                ' Default case: the leave and return codes come straight from the
                                ' interval's reason rule.
                                ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIP.Value = UCase(SnpIntervalos![cdFGTS].Value)
                                ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIPRetorno.Value = UCase(SnpIntervalos![cdFGTSRetorno].Value)
                            End If

                            ' Any code other than the recurrence code is replaced by the
                            ' interval's own codes when the interval starts before the
                            ' competence's last day, compared as YYYYMMDD strings.
                            If UCase(ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIP.Value) <> UCase(SnpHistoricoAfastamento![cdSefipReincidencia].Value) And (VB6Methods.Format6(SnpIntervalos![dtInicioIntervalo].Value, "YYYYMMDD", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, CStr("01/") & CStr(mskdtCompetencia.FormattedText))), "YYYYMMDD", 0, 0)) Then
                                ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIP.Value = UCase(SnpIntervalos![cdFGTS].Value)
                                ArrayAfastamento(VB6ArrayMethods.UBound6(ArrayAfastamento, 1)).cdSEFIPRetorno.Value = UCase(SnpIntervalos![cdFGTSRetorno].Value)
                            End If
                            SnpIntervalos.MoveNext()
                        Loop
                        SnpIntervalos.Close()
                        SnpHistoricoAfastamento.MoveNext()
                    Loop
                    SnpHistoricoAfastamento.Close()

                    ' Reset after the array is built, so that the flag starts each employee's
                    ' leave loop as False.
                    LocControlasegundoAfastamento = False

                    'M000756 - GRDP
                    If VB6ArrayMethods.UBound6(ArrayAfastamento, 1) = 0 Then
                        Exit Sub
                    End If

                    'D001003 - GRDP
                    For intContador = 1 To VB6ArrayMethods.UBound6(ArrayAfastamento, 1)
                        ' Each entry produces a leave movement dated the day before its interval
                        ' starts; an interval starting on the 10th gives a movement date of the
                        ' 9th.
                        LocCdMovimentacao = UCase(Trim(ArrayAfastamento(intContador).cdSEFIP.Value))
                        LocDtMovimentacao = VB6VariantMethods.DateAdd6("d", -1, ArrayAfastamento(intContador).dtInicio)

                        ' The code chosen for the interval decides which date rules apply before
                        ' any record is written; the yyyymm and yyyy/mm strings are fixed width,
                        ' so comparing them as text follows calendar order.
                        Select Case UCase(LocCdMovimentacao)
                            Case "O1", "O2", "O3", "R", "P3"
                                'M000756 - GRDP
                                Select Case snpFuncionario![cdCategoriaTrabalhador].Value
                                    ' For these categories with an end date, the method stops if
                                    ' the leave starts after the competence or if both the
                                    ' movement and the end fall before it; without an end, it
                                    ' stops only if the leave starts after the competence.
                                    Case 12, 19, 20, 21

                                        If VB6Methods.IsDate6(ArrayAfastamento(intContador).dtFim) Then
                                            If VB6Methods.Format6(ArrayAfastamento(intContador).dtFim, "yyyymm", 0, 0) >= VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) Then
                                                If VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "yyyymm", 0, 0) > VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) Then
                                                    Exit Sub
                                                End If
                                            End If

                                            If VB6Methods.Format6(LocDtMovimentacao, "yyyymm", 0, 0) < VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) And VB6Methods.Format6(ArrayAfastamento(intContador).dtFim, "yyyymm", 0, 0) < VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) Then
                                                Exit Sub
                                            End If
                                        Else
                                            If VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "yyyymm", 0, 0) > VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) Then
                                                Exit Sub
                                            End If
                                        End If

                                    ' For these categories the method goes on only when the end
                                    ' date has a year above 1900 and falls in a month before the
                                    ' competence; an open leave or one ending in or after the
                                    ' competence stops it.
                                    Case 1, 2, 3, 4, 5, 6, 7, 11
                                        If VB6Methods.Format6(VB6Methods.Format6(ArrayAfastamento(intContador).dtFim, "0000", 0, 0), "yyyy", 0, 0) > 1900 Then
                                            If VB6Methods.Format6(ArrayAfastamento(intContador).dtFim, "yyyymm", 0, 0) >= VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) Then
                                                Exit Sub
                                            End If
                                        Else
                                            Exit Sub
                                        End If
                                End Select

                            ' Q1 has date rules only for categories 12, 19, 20 and 21; other
                            ' categories pass through to the write.
                            Case "Q1"
                                'M000756 - GRDP
                                Select Case snpFuncionario![cdCategoriaTrabalhador].Value
                                    Case 12, 19, 20, 21

                                        ' A Q1 leave that starts after the competence month stops
                                        ' all further records.
                                        If VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "yyyy/mm", 0, 0) > VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyy/mm", 0, 0) Then
                                            Exit Sub
                                        Else
                                            If VB6Methods.IsDate6(ArrayAfastamento(intContador).dtFim) Then
                                                ' Only leaves starting strictly between the two
                                                ' fixed cutoff dates are checked further; leaves
                                                ' outside that window pass without a month check.
                                                If VB6Methods.CDate6(VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "dd/mm/yyyy", 0, 0)) > VB6Methods.CDate6("01/12/1999") And VB6Methods.CDate6(VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "dd/mm/yyyy", 0, 0)) < VB6Methods.CDate6("31/08/2003") Then
                                                    ' The empty Then branches mean that the leave passes
                                                    ' when either its end month or its start month
                                                    ' equals the competence, and anything else stops the
                                                    ' method.
                                                    If VB6Methods.Format6(ArrayAfastamento(intContador).dtFim, "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                                    Else
                                                        If VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                                        Else
                                                            Exit Sub
                                                        End If
                                                    End If
                                                Else

                                                End If
                                            Else
                                                ' Without an end date inside the cutoff window, the
                                                ' leave passes only if it starts in the competence
                                                ' month.
                                                If VB6Methods.CDate6(VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "dd/mm/yyyy", 0, 0)) > VB6Methods.CDate6("01/12/1999") And VB6Methods.CDate6(VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "dd/mm/yyyy", 0, 0)) < VB6Methods.CDate6("31/08/2003") Then
                                                    If VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                                    Else
                                                        Exit Sub
                                                    End If
                                                Else

                                                End If
                                            End If
                                        End If
                                End Select

                            ' For any other code, a leave must start or end in the competence
                            ' month; an open leave must start in it.
                            Case Else
                                If VB6Methods.IsDate6(ArrayAfastamento(intContador).dtFim) Then
                                    If VB6Methods.Format6(ArrayAfastamento(intContador).dtFim, "mm/yyyy", 0, 0) <> VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                        If VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                        Else
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If VB6Methods.Format6(ArrayAfastamento(intContador).dtInicio, "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                    Else
                                        Exit Sub
                                    End If
                                End If
                        End Select

                        ' Without tomador generation, Q1, Q2, Q3 and Z1 leaves under recolhimento
                        ' codes 150, 155, 317, 907 or 908 stop the whole method before any record
                        ' for this leave is written.
                        If locGeraTomador = False Then
                            Select Case UCase(LocCdMovimentacao)
                                Case "Q1", "Q2", "Q3", "Z1"
                                    Select Case Val(MskCdRecolhimento.Text)
                                        Case 150, 155, 317, 907, 908
                                            Exit Sub
                                    End Select
                            End Select
                        End If

                        ' The empty branch skips the write for counselors with the CI flag, but
                        ' the return step below still runs.
                        If snpFuncionario![IndConselheiroCI].Value = 1 Then
                            'Não Gera Registro para dirigente por CI
                        Else
                            Call GravaRegistro32(LocCdMovimentacao, LocDtMovimentacao)
                        End If

                        ' A return record is added only when the leave has a real end date in the
                        ' competence month, and it is dated on that end date.
                        If VB6Methods.IsDate6(ArrayAfastamento(intContador).dtFim) Then
                            If VB6Methods.Format6(ArrayAfastamento(intContador).dtFim, "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                'Acrescentado para utilização do CdFGTSRetornoNovo para controlar a espécie de retorno NAF.
                                'Com essa alteração posso ter até 2 diferentes controlados afastamentos de licença maternidade dentro da mesmo competência, desde que os motivos de retorno sejam distintos.
                                If ArrayAfastamento(intContador).cdSEFIPRetornoNovo <> "" Then
                                    LocCdMovimentacao = UCase(Trim(ArrayAfastamento(intContador).cdSEFIPRetornoNovo))
                                Else
                                    LocCdMovimentacao = UCase(Trim(ArrayAfastamento(intContador).cdSEFIPRetorno.Value))
                                End If
                                LocDtMovimentacao = ArrayAfastamento(intContador).dtFim


                                ' Same recolhimento filter as for the leave record, but here it
                                ' jumps to the label, so only the return record is skipped and the
                                ' loop goes on with the next leave.
                                If locGeraTomador = False Then
                                    Select Case UCase(LocCdMovimentacao)
                                        Case "Q1", "Q2", "Q3", "Z1"
                                            Select Case Val(MskCdRecolhimento.Text)
                                                Case 150, 155, 317, 907, 908
                                                    GoTo ProcessaRegistro32Registro30
                                            End Select
                                    End Select
                                End If

                                If snpFuncionario![IndConselheiroCI].Value = 1 Then
                                    'Não Gera Registro para dirigente por CI
                                Else
                                    Call GravaRegistro32(LocCdMovimentacao, LocDtMovimentacao)
                                End If
                            End If
                        End If
' Target of the jump above; LocRegistro30 is cleared for each leave, whether or not a record was
' written.
ProcessaRegistro32Registro30:

                        LocRegistro30 = ""

                    Next intContador

            End Select

        Catch ex As Exception
            ' Any runtime error ends the method after the translated error text is shown in a
            ' critical message box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

' Jump target for failed queries; reaching it ends the method without writing anything further.
ProcessaRegistro32Exit:

    End Sub
End Class
