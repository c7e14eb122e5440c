' Accumulates, for the employee in snpFunc and the period LocDtInicio to LocDtFim, a net
' LocVLDecimo from topic 3 rows of the filtered snpFicha data, plus separate totals for topics 5,
' 7, 8, 9, 10 and 11, and then adds them all to locVlTotal. Each row's sign comes from its
' category in locArrayCategoria and from its inOperacao flag. A row counts only when its nrMes is
' 0 or matches a month. The method reads tpCalculo 6 and 7 rows first and falls back to tpCalculo
' 1 or 9 rows when that net is not positive. It sums topic rows when the rescission falls in the
' base year or the year before, and it may then query the joined tables directly. Every pass
' reuses the one snpWk cursor, and all sums land in class-level fields.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador

#Region "Apurações"

    ''' <summary>
    ''' Adds into class-level fields rather than resetting them: LocVLDecimo, locDtMesDecimo, the
    ''' six topic totals and locVlTotal start from whatever they hold on entry, so those values
    ''' carry into the result. The GoTo Fim jumps skip straight to the direct rescission query and
    ''' the final totals.
    ''' </summary>
    Private Sub ApuraDecimoRais()
        ' Set once any topic 7 row leaves locVlFeriasIndenizadas positive in the tpCalculo 1 topic
        ' pass; the later direct query then leaves topic 7 alone, so that total keeps only the
        ' first pass's rows.
        Dim locAtualizaAvisoFerias As Boolean = False
        '   Pesquisas os Ressários da Competencia
        glbSQL = "  (cdTopico = 3) "
        glbSQL = glbSQL & "  and (tpCalculo = 6 OR tpCalculo = 7)"
        glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
        ' The Filter only affects recordsets opened from snpFicha afterwards, so it has to be
        ' assigned before each OpenRecordset call below.
        snpFicha.Filter = glbSQL
        snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
        ' Moving to the last row and back makes the snapshot fetch all its rows before the loop;
        ' it is skipped on an empty result, because MoveLast raises an error when there are no
        ' rows.
        If Not snpWk.EOF Then
            snpWk.MoveLast(0)
            snpWk.MoveFirst()
        End If
        If Not snpWk.EOF Then
            While Not snpWk.EOF
                ' The category is looked up by verba code. In this loop only P rows add and D rows
                ' subtract; any other category leaves LocVLDecimo unchanged.
                locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
                If locTpCategoria.Value = "P" Then
                    ' nrMes 0 means the verba counts in any month. A non-zero nrMes counts the row
                    ' only when the competence month equals it, e.g. nrMes 12 takes a December row
                    ' and ignores a November one.
                    If snpWk("nrMes").Value = 0 Then
                        ' A null inOperacao, or any value other than '-', keeps the category's
                        ' sign; '-' reverses it, so a P row of 100 marked '-' lowers the sum by
                        ' 100.
                        If IsNull(snpWk("inOperacao").Value) Then
                            LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                        Else
                            If snpWk("inOperacao").Value = "-" Then
                                LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                            Else
                                LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                            End If
                        End If
                    Else
                        If snpWk("nrMes").Value = Month(snpWk("DtCompetencia").Value) Then
                            If IsNull(snpWk("inOperacao").Value) Then
                                LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                            Else
                                If snpWk("inOperacao").Value = "-" Then
                                    LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                                Else
                                    LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                                End If
                            End If
                        End If
                    End If
                ElseIf locTpCategoria.Value = "D" Then
                    If snpWk("nrMes").Value = 0 Then
                        If IsNull(snpWk("inOperacao").Value) Then
                            LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                        Else
                            If snpWk("inOperacao").Value = "-" Then
                                LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                            Else
                                LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                            End If
                        End If
                    Else
                        If snpWk("nrMes").Value = Month(snpWk("DtCompetencia").Value) Then
                            If IsNull(snpWk("inOperacao").Value) Then
                                LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                            Else
                                If snpWk("inOperacao").Value = "-" Then
                                    LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                                Else
                                    LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                                End If
                            End If
                        End If
                    End If
                End If
                ' tpCalculo 6 rows always overwrite the month, while tpCalculo 7 rows set it only
                ' if it is still 0. This query has no ORDER BY, so the month ends as that of the
                ' last tpCalculo 6 row read, or of the first tpCalculo 7 row when no 6 row exists
                ' and the month was 0 on entry.
                If snpWk("tpCalculo").Value = 6 Then
                    locDtMesDecimo = Month(snpWk("DtCompetencia").Value)
                Else
                    If locDtMesDecimo = 0 Then
                        locDtMesDecimo = Month(snpWk("DtCompetencia").Value)
                    End If
                End If
                snpWk.MoveNext()
            End While
        End If
        ' Closed here so that the next query can reuse snpWk.
        snpWk.Close()
        ' Fallback when the tpCalculo 6/7 rows give no positive net. With a rescission date in
        ' another year, the code jumps to Fim and skips both the fallback and the topic pass. With
        ' one in the base year, topic 3 tpCalculo 1 rows are tried first and tpCalculo 9 rows only
        ' if none exist. Without a rescission date, only tpCalculo 9 rows are read.
        If LocVLDecimo <= 0 Then
            If Not IsNull(snpFunc("dtRescisao").Value) Then
                ' Compares the four-digit year text with locAnoBase; any mismatch, including a
                ' rescission in the year before, goes to Fim.
                If VB6Methods.Format6(snpFunc("dtRescisao").Value, "yyyy", 0, 0) <> locAnoBase Then
                    GoTo Fim
                Else
                    glbSQL = "  (cdTopico = 3) "
                    glbSQL = glbSQL & "  and (tpCalculo = 1)"
                    glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
                    ' Ordered by competence so that the loop below leaves locDtMesDecimo at the
                    ' latest month it reads.
                    glbSQL = glbSQL & " Order by dtCompetencia "
                    snpFicha.Filter = glbSQL
                    ' The snapshot closed earlier is replaced by the tpCalculo 1 rows of topic 3
                    ' in the same period.
                    snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    If Not snpWk.EOF Then
                        snpWk.MoveLast(0)
                        snpWk.MoveFirst()
                    End If
                    ' When no tpCalculo 1 row exists, the empty snapshot is closed and replaced by
                    ' the tpCalculo 9 rows. When tpCalculo 1 rows exist, those are what the loop
                    ' below reads.
                    If snpWk.EOF Then
                        If Not IsNull(snpFunc("dtRescisao").Value) Then
                            If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
                                snpWk.Close()
                                glbSQL = "  (cdTopico = 3) "
                                glbSQL = glbSQL & "  and (tpCalculo = 9)"
                                glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
                                glbSQL = glbSQL & " Order by dtCompetencia "
                                snpFicha.Filter = glbSQL
                                snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                                If Not snpWk.EOF Then
                                    snpWk.MoveLast(0)
                                    snpWk.MoveFirst()
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' No rescission date: only tpCalculo 9 rows of topic 3 are read, ordered by
                ' competence.
                glbSQL = "  (cdTopico = 3) "
                glbSQL = glbSQL & "  and (tpCalculo = 9)"
                glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
                glbSQL = glbSQL & " Order by dtCompetencia "
                snpFicha.Filter = glbSQL
                snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                If Not snpWk.EOF Then
                    snpWk.MoveLast(0)
                    snpWk.MoveFirst()
                End If
            End If
            ' Second summing loop over whichever snapshot was opened above. If it is empty, the
            ' net stays at or below zero and is clamped near the end.
            If Not snpWk.EOF Then
                While Not snpWk.EOF
                    ' The sign defaults to '+' and becomes '-' only when inOperacao is explicitly
                    ' '-'.
                    locOperacao.Value = "+"
                    If Not IsNull(snpWk("inOperacao").Value) Then
                        If snpWk("inOperacao").Value = "-" Then
                            locOperacao.Value = "-"
                        End If
                    End If
                    locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
                    ' Here F counts like P, and every other category, not only D, is subtracted.
                    ' The '-' flag again swaps the sign, so an F row of 50 marked '-' subtracts 50
                    ' and a D row of 50 marked '-' adds 50.
                    If locTpCategoria.Value = "P" Or locTpCategoria.Value = "F" Then
                        If snpWk("nrMes").Value = 0 Then
                            If locOperacao.Value = "-" Then
                                LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                            Else
                                LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                            End If
                        Else
                            If snpWk("nrMes").Value = Month(snpWk("DtCompetencia").Value) Then
                                If locOperacao.Value = "-" Then
                                    LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                                Else
                                    LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                                End If
                            End If
                        End If
                    Else
                        If snpWk("nrMes").Value = 0 Then
                            If locOperacao.Value = "-" Then
                                LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                            Else
                                LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                            End If
                        Else
                            If snpWk("nrMes").Value = Month(snpWk("DtCompetencia").Value) Then
                                If locOperacao.Value = "-" Then
                                    LocVLDecimo = LocVLDecimo + snpWk("vlMensal").Value
                                Else
                                    LocVLDecimo = LocVLDecimo - snpWk("vlMensal").Value
                                End If
                            End If
                        End If
                    End If
                    ' Each row overwrites the month, so after this ordered loop it holds the last
                    ' competence month read.
                    locDtMesDecimo = Month(snpWk("DtCompetencia").Value)
                    ' When the rescission is in the base year or the year before, a month later
                    ' than the rescission month is pulled back to it, but only if a calculation
                    ' date exists and differs from the rescission date. E.g. a rescission in month
                    ' 10, a differing calculation date and a last row in month 12 give 10. Only
                    ' months are compared here, not years.
                    If (Not IsNull(snpFunc("dtRescisao").Value)) Then
                        If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
                            If locDtMesDecimo > Month(snpFunc("dtRescisao").Value) Then
                                If (Not IsNull(snpFunc("dtCalcRescisao").Value)) Then
                                    If VB6Methods.CDate6(snpFunc("dtRescisao").Value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
                                        locDtMesDecimo = Month(snpFunc("dtRescisao").Value)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    snpWk.MoveNext()
                End While
            End If
            ' Closes the fallback snapshot; the positive-net path closed its own snapshot before
            ' the fallback test.
            snpWk.Close()
        End If
        ' Topic pass for a rescission in the base year or the one before: tpCalculo 1 rows of
        ' topics 5, 7, 8, 9, 10 and 11 in the period are summed into one field per topic.
        If Not IsNull(snpFunc("dtRescisao").Value) Then
            If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
                glbSQL = "  (cdTopico IN(5,7,8,9,10,11)) "
                glbSQL = glbSQL & "  and (tpCalculo = 1)"
                glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
                snpFicha.Filter = glbSQL
                snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                If Not snpWk.EOF Then
                    snpWk.MoveLast(0)
                    snpWk.MoveFirst()
                End If
                If Not snpWk.EOF Then
                    While Not snpWk.EOF
                        locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
                        ' The row's competence month is compared with the rescission month below
                        ' and with nrMes further down.
                        locMes = Month(snpWk("DtCompetencia").Value)
                        If (Not IsNull(snpFunc("dtRescisao").Value)) Then
                            If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
                                ' The pass stops at the first row dated after the rescission month
                                ' when a differing calculation date is not in the month right
                                ' after the rescission. E.g. a rescission in May with a
                                ' calculation in June of the same year gives equal YYYYMM text and
                                ' the pass goes on. A calculation in August closes the snapshot
                                ' and jumps to Fim, and the totals from earlier rows are kept.
                                If locMes > Month(snpFunc("dtRescisao").Value) Then
                                    If (Not IsNull(snpFunc("dtCalcRescisao").Value)) Then
                                        If VB6Methods.CDate6(snpFunc("dtRescisao").Value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
                                            If VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", 1, VB6Methods.CDate6(snpFunc("dtRescisao").Value)), "YYYYMM", 0, 0) <> VB6Methods.Format6(snpFunc("dtCalcRescisao").Value, "YYYYMM", 0, 0) Then
                                                snpWk.Close()
                                                GoTo Fim
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Only P and F rows are summed here; other categories are skipped, not
                        ' subtracted, unlike in the topic 3 fallback.
                        If locTpCategoria.Value = "P" Or locTpCategoria.Value = "F" Then
                            ' Same month rule as before, matched against the row's own month:
                            ' nrMes 0 always counts, otherwise the row counts only when nrMes
                            ' equals locMes.
                            If snpWk("nrMes").Value = 0 Then
                                If IsNull(snpWk("inOperacao").Value) Then
                                    ' The Select routes the amount to the field for its topic; the
                                    ' filter admits only these six topics, so every row finds a
                                    ' case.
                                    Select Case snpWk("cdTopico").Value
                                        Case 5
                                            locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                        Case 7
                                            locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                            ' The flag is set whenever the running topic 7 total
                                            ' is positive after a row, and it stays set even if
                                            ' later rows bring the total back down.
                                            If locVlFeriasIndenizadas > 0 Then
                                                locAtualizaAvisoFerias = True
                                            End If
                                        Case 8
                                            locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                        Case 9
                                            locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                        Case 10
                                            locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                        Case 11
                                            locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                    End Select
                                ElseIf snpWk("inOperacao").Value = "-" Then
                                    Select Case snpWk("cdTopico").Value
                                        Case 5
                                            locVlAvisoPrevio = locVlAvisoPrevio - snpWk("vlMensal").Value
                                        Case 7
                                            locVlFeriasIndenizadas = locVlFeriasIndenizadas - snpWk("vlMensal").Value
                                            If locVlFeriasIndenizadas > 0 Then
                                                locAtualizaAvisoFerias = True
                                            End If
                                        Case 8
                                            locVlBancoHoras = locVlBancoHoras - snpWk("vlMensal").Value
                                        Case 9
                                            locVlDissidioColetivo = locVlDissidioColetivo - snpWk("vlMensal").Value
                                        Case 10
                                            locVlGratificacoes = locVlGratificacoes - snpWk("vlMensal").Value
                                        Case 11
                                            locVlMultaRescisao = locVlMultaRescisao - snpWk("vlMensal").Value
                                    End Select
                                Else
                                    Select Case snpWk("cdTopico").Value
                                        Case 5
                                            locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                        Case 7
                                            locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                            If locVlFeriasIndenizadas > 0 Then
                                                locAtualizaAvisoFerias = True
                                            End If
                                        Case 8
                                            locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                        Case 9
                                            locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                        Case 10
                                            locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                        Case 11
                                            locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                    End Select
                                End If
                            ElseIf snpWk("nrMes").Value = locMes Then
                                If IsNull(snpWk("inOperacao").Value) Then
                                    Select Case snpWk("cdTopico").Value
                                        Case 5
                                            locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                        Case 7
                                            locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                            If locVlFeriasIndenizadas > 0 Then
                                                locAtualizaAvisoFerias = True
                                            End If
                                        Case 8
                                            locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                        Case 9
                                            locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                        Case 10
                                            locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                        Case 11
                                            locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                    End Select
                                ElseIf snpWk("inOperacao").Value = "-" Then
                                    Select Case snpWk("cdTopico").Value
                                        Case 5
                                            locVlAvisoPrevio = locVlAvisoPrevio - snpWk("vlMensal").Value
                                        Case 7
                                            locVlFeriasIndenizadas = locVlFeriasIndenizadas - snpWk("vlMensal").Value
                                            If locVlFeriasIndenizadas > 0 Then
                                                locAtualizaAvisoFerias = True
                                            End If
                                        Case 8
                                            locVlBancoHoras = locVlBancoHoras - snpWk("vlMensal").Value
                                        Case 9
                                            locVlDissidioColetivo = locVlDissidioColetivo - snpWk("vlMensal").Value
                                        Case 10
                                            locVlGratificacoes = locVlGratificacoes - snpWk("vlMensal").Value
                                        Case 11
                                            locVlMultaRescisao = locVlMultaRescisao - snpWk("vlMensal").Value
                                    End Select
                                Else
                                    Select Case snpWk("cdTopico").Value
                                        Case 5
                                            locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                        Case 7
                                            locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                            If locVlFeriasIndenizadas > 0 Then
                                                locAtualizaAvisoFerias = True
                                            End If
                                        Case 8
                                            locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                        Case 9
                                            locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                        Case 10
                                            locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                        Case 11
                                            locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                    End Select
                                End If
                            End If
                        End If
                        snpWk.MoveNext()
                    End While
                End If
                ' Reached only after every row was read; the early exit above closes the snapshot
                ' itself before it jumps.
                snpWk.Close()
            End If
        End If
' Target of both GoTo jumps. The code from here runs on every path except a failed recordset
' creation below.
Fim:
        '   Se tiver verba de provisão descretiona no Total
        If Not IsNull(snpFunc("dtRescisao").Value) Then
            ' The direct query runs only when both rescission dates exist, they differ, and the
            ' calculation date lies outside locAnoBase.
            If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
                If VB6Methods.CDate6(snpFunc("dtRescisao").Value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
                    If Year(snpFunc("dtCalcRescisao").Value) <> locAnoBase Then
                        ' Reads the employee's own rows straight from FichaFinanceira joined to
                        ' RaisVerbaTopico for locAnoBase. Unlike the snpFicha filters, it has no
                        ' LocDtInicio..LocDtFim bound.
                        glbSQL = "SELECT FichaFinanceira.cdVerba, FichaFinanceira.VlMensal, FichaFinanceira.dtCompetencia, "
                        glbSQL = glbSQL & " RaisVerbaTopico.InOperacao, RaisVerbaTopico.nrMes,  RaisVerbaTopico.cdTopico"
                        glbSQL = glbSQL & " FROM RaisVerbaTopico, FichaFinanceira  "
                        glbSQL = glbSQL & " Where (RaisVerbaTopico.cdVerba = FichaFinanceira.cdVerba) "
                        glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 1)"
                        ' Only rows with sqHabilitacao above 0 and tpCalculo 1 are taken, for the
                        ' matricula and contract currently in snpFunc.
                        glbSQL = glbSQL & " AND  (FichaFinanceira.sqHabilitacao > 0)"
                        glbSQL = glbSQL & " AND (FichaFinanceira.cdmatricula = " & snpFunc("cdMatricula").Value & " And FichaFinanceira.SqContrato = " & snpFunc("sqContrato").Value & ") "
                        glbSQL = glbSQL & " AND (RaisVerbaTopico.dtAnoBase = " & locAnoBase & ") "
                        glbSQL = glbSQL & " AND (RaisVerbaTopico.cdTopico IN(5,7,8,9,10,11))) "

                        ' If the recordset can't be created, the method exits at once, so the
                        ' advance merge, the negative clamp and the locVlTotal update below are
                        ' skipped for this call.
                        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clsPad, glbPlataforma, snpWk) Then
                            Exit Sub
                        End If
                        If Not snpWk.EOF Then
                            While Not snpWk.EOF
                                locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
                                ' Same P/F rule and sign handling as in the topic pass, but a
                                ' non-zero nrMes is matched against the rescission month instead
                                ' of the row's competence month.
                                If locTpCategoria.Value = "P" Or locTpCategoria.Value = "F" Then
                                    If snpWk("nrMes").Value = 0 Then
                                        If IsNull(snpWk("inOperacao").Value) Then
                                            Select Case snpWk("cdTopico").Value
                                                Case 5
                                                    locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                                Case 7
                                                    ' Topic 7 rows are added only when the earlier topic
                                                    ' pass never left locVlFeriasIndenizadas positive;
                                                    ' otherwise that total keeps its earlier value.
                                                    If Not locAtualizaAvisoFerias Then
                                                        locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                                    End If
                                                Case 8
                                                    locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                                Case 9
                                                    locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                                Case 10
                                                    locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                                Case 11
                                                    locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                            End Select
                                        ElseIf snpWk("inOperacao").Value = "-" Then
                                            Select Case snpWk("cdTopico").Value
                                                Case 5
                                                    locVlAvisoPrevio = locVlAvisoPrevio - snpWk("vlMensal").Value
                                                Case 7
                                                    If Not locAtualizaAvisoFerias Then
                                                        locVlFeriasIndenizadas = locVlFeriasIndenizadas - snpWk("vlMensal").Value
                                                    End If
                                                Case 8
                                                    locVlBancoHoras = locVlBancoHoras - snpWk("vlMensal").Value
                                                Case 9
                                                    locVlDissidioColetivo = locVlDissidioColetivo - snpWk("vlMensal").Value
                                                Case 10
                                                    locVlGratificacoes = locVlGratificacoes - snpWk("vlMensal").Value
                                                Case 11
                                                    locVlMultaRescisao = locVlMultaRescisao - snpWk("vlMensal").Value
                                            End Select
                                        Else
                                            Select Case snpWk("cdTopico").Value
                                                Case 5
                                                    locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                                Case 7
                                                    If Not locAtualizaAvisoFerias Then
                                                        locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                                    End If
                                                Case 8
                                                    locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                                Case 9
                                                    locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                                Case 10
                                                    locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                                Case 11
                                                    locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                            End Select
                                        End If
                                    ElseIf snpWk("nrMes").Value = Month(snpFunc("dtRescisao").Value) Then
                                        If IsNull(snpWk("inOperacao").Value) Then
                                            Select Case snpWk("cdTopico").Value
                                                Case 5
                                                    locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                                Case 7
                                                    If Not locAtualizaAvisoFerias Then
                                                        locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                                    End If
                                                Case 8
                                                    locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                                Case 9
                                                    locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                                Case 10
                                                    locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                                Case 11
                                                    locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                            End Select
                                        ElseIf snpWk("inOperacao").Value = "-" Then
                                            Select Case snpWk("cdTopico").Value
                                                Case 5
                                                    locVlAvisoPrevio = locVlAvisoPrevio - snpWk("vlMensal").Value
                                                Case 7
                                                    If Not locAtualizaAvisoFerias Then
                                                        locVlFeriasIndenizadas = locVlFeriasIndenizadas - snpWk("vlMensal").Value
                                                    End If
                                                Case 8
                                                    locVlBancoHoras = locVlBancoHoras - snpWk("vlMensal").Value
                                                Case 9
                                                    locVlDissidioColetivo = locVlDissidioColetivo - snpWk("vlMensal").Value
                                                Case 10
                                                    locVlGratificacoes = locVlGratificacoes - snpWk("vlMensal").Value
                                                Case 11
                                                    locVlMultaRescisao = locVlMultaRescisao - snpWk("vlMensal").Value
                                            End Select
                                        Else
                                            Select Case snpWk("cdTopico").Value
                                                Case 5
                                                    locVlAvisoPrevio = locVlAvisoPrevio + snpWk("vlMensal").Value
                                                Case 7
                                                    If Not locAtualizaAvisoFerias Then
                                                        locVlFeriasIndenizadas = locVlFeriasIndenizadas + snpWk("vlMensal").Value
                                                    End If
                                                Case 8
                                                    locVlBancoHoras = locVlBancoHoras + snpWk("vlMensal").Value
                                                Case 9
                                                    locVlDissidioColetivo = locVlDissidioColetivo + snpWk("vlMensal").Value
                                                Case 10
                                                    locVlGratificacoes = locVlGratificacoes + snpWk("vlMensal").Value
                                                Case 11
                                                    locVlMultaRescisao = locVlMultaRescisao + snpWk("vlMensal").Value
                                            End Select
                                        End If
                                    End If
                                End If
                                snpWk.MoveNext()
                            End While
                        End If
                        ' Closes the direct-query recordset, which is the last use of snpWk in
                        ' this method.
                        snpWk.Close()
                    End If
                End If
            End If
        End If
        ' A pending advance in locVlAdDecimo is folded into LocVLDecimo only when its month equals
        ' locDtMesDecimo, then cleared so it is not added twice below. E.g. 1000 in month 11 plus
        ' an advance of 400 in month 11 gives 1400 and leaves an advance of 0. With different
        ' months, the advance stays separate.
        If locDtMesAdDecimo > 0 Then
            If locDtMesAdDecimo = locDtMesDecimo Then
                LocVLDecimo = LocVLDecimo + locVlAdDecimo
                locVlAdDecimo = 0.0#
                locDtMesAdDecimo = 0
            End If
        End If
        ' The clamp comes after the merge, so an advance can lift a negative net above zero. A net
        ' still below zero becomes 0 and its month is reset to 0; a result of exactly 0 keeps its
        ' month.
        If LocVLDecimo < 0 Then
            LocVLDecimo = 0.0#
            locDtMesDecimo = 0
        End If
        '   Total do Vencimento Líquido
        locVlTotal = locVlTotal + (LocVLDecimo + locVlAdDecimo)
        ' The advance term added just above is non-zero only when it was not merged, so it is
        ' counted once either way. The topic totals are added as they stand, without any clamp, so
        ' a negative topic sum lowers locVlTotal.
        locVlTotal = locVlTotal + locVlAvisoPrevio
        locVlTotal = locVlTotal + locVlFeriasIndenizadas
        locVlTotal = locVlTotal + locVlBancoHoras
        locVlTotal = locVlTotal + locVlDissidioColetivo
        locVlTotal = locVlTotal + locVlGratificacoes
        locVlTotal = locVlTotal + locVlMultaRescisao

    End Sub

#End Region
End Class
