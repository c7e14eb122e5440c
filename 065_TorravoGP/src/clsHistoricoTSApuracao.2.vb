' Collects a contract's service-time periods that ended before the admission date and are linked
' to the given time band or to band 0. Each period is appended to glfArrayPeriodoTrab, and its
' inclusive day count is added to glfQtDiasAnt. Rows dated 01/01/1900 carry only a day count.
' Those days are pooled and laid out as a period just before the next dated row, or before
' admission if no dated row follows. Under start criterion "T", periods are clipped to begin at
' the movement start date. After reading, matching rows in both history tables get situation -1,
' and the band table is updated only if the first update succeeds.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clsHistoricoTSApuracao


    ''' <summary>
    ''' Reads the current rows of sncFuncionario and snfMovimentoFaixaTempo and writes glfQtDiasAnt
    ''' and glfArrayPeriodoTrab. The array is only appended to here, never cleared.
    ''' </summary>
    Private Sub zzzBuscaTempoAnterior(PcdFaixaTempo, PdtInicioMovto)

        ' Pool of days from 01/01/1900 rows that have not yet been placed on the calendar. It is
        ' read again after the loop to place any leftover days before admission.
        Dim lvnQtDiasAcrescer As Short
        Dim lvsDtAux As String

        lvsDtAux = ""
        ' Reset so the total reflects only this call's rows. If the query below fails, the method
        ' exits with the total still 0.
        glfQtDiasAnt = 0

        glbSQL = "SELECT * FROM HistoricoTempoServicoContr"
        'Verifica o tempo total na empresa anterior
        glbSQL = glbSQL & " WHERE (CdMatricula=" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & "    and sqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " AND dtAte < #" & Format6(sncFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
        ' With criterion T, a row is kept only if it contains the movement start, starts on or
        ' after it, or is an undated 01/01/1900 row.
        If snfMovimentoFaixaTempo("inCriterioInicio").Value = "T" Then
            glbSQL = glbSQL & " AND (#" & Format6(PdtInicioMovto, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " between dtDe and dtAte"
            glbSQL = glbSQL & " or dtDe >= #" & Format6(PdtInicioMovto, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " or dtDe = #01/01/1900#)"
        End If
        'Verifica se a falta foi contabilizada na tabela de faixa
        glbSQL = glbSQL & " AND InFaixaTempo=-1"
        glbSQL = glbSQL & " AND exists(Select CD_FAIXA from HISTORICO_TEMPO_SERVICO_CONTR_FAIXA"
        ' The unqualified names cdMatricula, sqContrato, DTdE and tpMovimento refer to the outer
        ' HistoricoTempoServicoContr row, because the band table's own columns are underscored.
        ' This correlates the subquery with each history row.
        glbSQL = glbSQL & " where CD_MATRICULA = cdMatricula"
        glbSQL = glbSQL & "   and SQ_CONTRATO = sqContrato"
        glbSQL = glbSQL & "   and DT_DE = DTdE"
        glbSQL = glbSQL & "   and CD_TIPO_MOVIMENTO = tpMovimento "
        glbSQL = glbSQL & "   and (CD_FAIXA =" & PcdFaixaTempo
        glbSQL = glbSQL & "    OR  CD_FAIXA = 0))"
        ' Ordering by dtDe makes each pooled 01/01/1900 day count attach to the next dated row in
        ' date order.
        glbSQL = glbSQL & " order by dtDe"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Sub
        End If
        With glbSnapShot
            Do Until .EOF
                ' Undated rows add their NrDias to the pool and produce no period by themselves.
                If glbSnapShot("dtDe").Value = "01/01/1900" Then
                    lvnQtDiasAcrescer = lvnQtDiasAcrescer + glbSnapShot("NrDias").Value
                Else
                    ReDim Preserve glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1) + 1)
                    lvsDtAux = glbSnapShot("dtDe").Value
                    ' Example: 10 pooled days and a row starting 11 March give dtDe 1 March and
                    ' dtAte 1 March plus 9, which is 10 March. The result is a 10-day period
                    ' ending the day before the row.
                    If lvnQtDiasAcrescer > 0 Then
                        lvsDtAux = DateAdd6("d", -lvnQtDiasAcrescer, glbSnapShot("dtDe").Value)
                        glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtAte = DateAdd6("d", lvnQtDiasAcrescer - 1, lvsDtAux)
                    Else
                        glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtAte = glbSnapShot("dtAte").Value
                    End If
                    glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtDe = lvsDtAux
                    ' Dates are compared as yyyy/mm/dd strings so that text order matches calendar
                    ' order. Unless the period starts after the movement start and that start
                    ' falls before dtAte, the period's start is moved to the movement start.
                    If snfMovimentoFaixaTempo("inCriterioInicio").Value = "T" _
                    AndAlso Not (Format6(lvsDtAux, "yyyy/mm/dd", 0, 0) > Format6(PdtInicioMovto, "yyyy/mm/dd", 0, 0) And
                       Format6(PdtInicioMovto, "yyyy/mm/dd", 0, 0) < Format6(glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtAte, "yyyy/mm/dd", 0, 0)) Then
                        glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtDe = PdtInicioMovto
                    End If
                    ' The count is inclusive: DateDiff from 1 March to 10 March is 9, and adding 1
                    ' gives 10 days.
                    glfQtDiasAnt += DateDiff6("d", glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtDe, glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If
                ' After a pooled period is added, the pool is emptied and the cursor stays on the
                ' same row. The next pass then adds that dated row as its own period; in every
                ' other case the cursor advances.
                If glbSnapShot("dtDe").Value <> "01/01/1900" And
                   lvnQtDiasAcrescer > 0 Then
                    lvnQtDiasAcrescer = 0
                Else
                    .MoveNext()
                End If
            Loop
            .Close()
        End With

        ' Marks with inSituacao -1 the same rows the query selected, but without the
        ' band-existence test.
        glbSQL = "Update HistoricoTempoServicoContr"
        glbSQL = glbSQL & " set inSituacao = -1"
        glbSQL = glbSQL & " WHERE (CdMatricula=" & sncFuncionario("cdMatricula").Value & "    and sqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " AND dtAte < #" & Format6(sncFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
        If snfMovimentoFaixaTempo("inCriterioInicio").Value = "T" Then
            glbSQL = glbSQL & " AND (#" & Format6(PdtInicioMovto, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " between dtDe and dtAte"
            glbSQL = glbSQL & " or dtDe >= #" & Format6(PdtInicioMovto, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " or dtDe = #01/01/1900#)"
        End If
        'Verifica se a falta foi contabilizada na tabela de faixa
        glbSQL = glbSQL & " AND InFaixaTempo=-1"
        ' The band table is updated only when this update succeeds; if it fails, nothing more is
        ' done.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
        Else
            ' Marks band rows for this band or band 0 when a history row matching on keys and
            ' nrSequencia meets the same date filters.
            glbSQL = "Update HISTORICO_TEMPO_SERVICO_CONTR_FAIXA  "
            glbSQL = glbSQL & " set HISTORICO_TEMPO_SERVICO_CONTR_FAIXA.in_Situacao = -1"
            glbSQL = glbSQL & " WHERE (Cd_Matricula=" & sncFuncionario("cdMatricula").Value & "    and sq_Contrato=" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & "    and ( CD_FAIXA =" & PcdFaixaTempo
            glbSQL = glbSQL & "    OR CD_FAIXA = 0 ) "
            glbSQL = glbSQL & " and exists (Select CdMatricula from HistoricoTempoServicoContr"
            glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdMatricula = HISTORICO_TEMPO_SERVICO_CONTR_FAIXA.CD_MATRICULA "
            glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato = HISTORICO_TEMPO_SERVICO_CONTR_FAIXA.SQ_CONTRATO "
            glbSQL = glbSQL & " and HistoricoTempoServicoContr.tpMovimento = HISTORICO_TEMPO_SERVICO_CONTR_FAIXA.CD_TIPO_MOVIMENTO "
            glbSQL = glbSQL & " and HistoricoTempoServicoContr.dtDe = HISTORICO_TEMPO_SERVICO_CONTR_FAIXA.DT_DE "
            glbSQL = glbSQL & " AND HistoricoTempoServicoContr.dtAte < #" & Format6(sncFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
            If snfMovimentoFaixaTempo("inCriterioInicio").Value = "T" Then
                glbSQL = glbSQL & " AND (#" & Format6(PdtInicioMovto, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " between dtDe and dtAte"
                glbSQL = glbSQL & " or HistoricoTempoServicoContr.dtDe >= #" & Format6(PdtInicioMovto, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " or HistoricoTempoServicoContr.dtDe = #01/01/1900#)"
            End If
            glbSQL = glbSQL & " AND HistoricoTempoServicoContr.nrSequencia = HISTORICO_TEMPO_SERVICO_CONTR_FAIXA.NR_SEQUENCIA "
            'Verifica se a falta foi contabilizada na tabela de faixa
            glbSQL = glbSQL & " AND InFaixaTempo=-1)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            ElseIf lvnQtDiasAcrescer > 0 Then
                lvsDtAux = DateAdd6("d", -lvnQtDiasAcrescer, sncFuncionario("dtAdmissao").Value)
                ReDim Preserve glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1) + 1)
                glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtDe = lvsDtAux
                glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtAte = DateAdd6("d", -1, sncFuncionario("dtAdmissao").Value)
                If snfMovimentoFaixaTempo("inCriterioInicio").Value = "T" _
                AndAlso Not (Format6(lvsDtAux, "yyyy/mm/dd", 0, 0) > Format6(PdtInicioMovto, "yyyy/mm/dd", 0, 0) And
                       Format6(PdtInicioMovto, "yyyy/mm/dd", 0, 0) < Format6(glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtAte, "yyyy/mm/dd", 0, 0)) Then
                    glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab, 1)).dtDe = PdtInicioMovto
                End If

            End If
        End If

    End Sub

End Class
