' Fills the blank CampoNivel columns of the work table named by locTabelaWorkFicha with
' cdCodigoContabil values from ICLotacao, one structure level at a time. A cursor over
' ICEstruturaLancamento and ICEstruturaLancamentoRegistro for the exercise month in
' locAnoExercicio and locMesExercicio supplies the levels. Each level then drives a series of
' correlated UPDATE statements against that level's column. Every update writes only rows whose
' column is still empty, so statement order sets precedence: the first statement that finds a
' match wins and later ones fill only what is left. The routine relies on class state set
' beforehand: the work table name, the exercise month and year, locContainerICTipo and the
' locInterrompe flag.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil


    ''' <summary>
    ''' PMsg is late-bound, and only its Text property and Refresh method are used, to show
    ''' progress. parTemDespesaInformada enables two extra passes, for levels 4 and 6, that run
    ''' ahead of the generic passes. The routine returns nothing, so an early exit is not reported
    ''' to the caller.
    ''' </summary>
    Private Sub Parte6_OutrosCamposPeloLocalContabil(PMsg As Object, parTemDespesaInformada As Boolean)
        '_____________________________________________________________________________
        Dim RecNiveisEstruturaLancamento As DAORecordset

        '-----------------------------------------------------------------------------
        ' Outros Campos Data set buscando Conta pelo Local Contabil
        glbSQL = "Select ICEstruturaLancamento.cdNivelEstruturaLancamento, " _
               & " ICEstruturaLancamento.dsNivelEstruturaLancamento, cdTpRegistro "

        ' Comma join of the level definitions with their per-register settings, linked by the
        ' cdNivelEstruturaLancamento equality added further down. Both tables are filtered to the
        ' same exercise year and month, and levels 5, 12, 16 and 20 are excluded.
        glbSQL = glbSQL + "   from ICEstruturaLancamento, ICEstruturaLancamentoRegistro"
        ' Year and month are concatenated unquoted into the SQL text, so they must hold numeric
        ' values here.
        glbSQL = glbSQL + "   where ICEstruturaLancamento.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL + "   and ICEstruturaLancamento.nrMesExercicio =" & locMesExercicio

        ' Localizar contas do mês/ano de informações de outros campos, pois os mesmos são dos dados adicionais
        glbSQL = glbSQL + "   and ICEstruturaLancamento.cdNivelEstruturaLancamento not in (5,12,16,20)"
        ' 5 Despesa, 12 Regitro, 16 Persona lizado : Configuração da Contabilidade não tratados neste módulo, pois já gravada a qnd. de session
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"
        ' Only levels whose register setting has dsConteudo equal to the literal 'Sim' are
        ' returned; a level whose setting holds any other value gets no update at all.
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.dsConteudo = 'Sim'"

        ' Cursor de config de niveis.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma, RecNiveisEstruturaLancamento) Then
            ' If the level cursor cannot be opened, nothing is updated and the routine simply
            ' returns.
            Exit Sub
        End If

        ' One iteration per configured level. Each iteration runs four generic UPDATE statements,
        ' plus one extra for level 4 or level 6 when parTemDespesaInformada is true, all targeting
        ' the same column. All writes for one level finish before the next level starts.
        While RecNiveisEstruturaLancamento.EOF = False

            ' Column name used in most WHERE clauses below; a level code of 7 gives CampoNivel7,
            ' the same column the SET clauses build as campoNivel7.
            locnmCampo = "CampoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value

            PMsg.Text = "Inf. de Lançamento " & RecNiveisEstruturaLancamento("dsNivelEstruturaLancamento").Value
            PMsg.Refresh()
            ' DoEvents6 gives pending UI events a chance to run, so the new progress text is shown
            ' before locInterrompe is tested.
            VB6Methods.DoEvents6()

            ' The test sits at the start of each level, before any update for it, so columns of
            ' levels already processed keep their new values and later levels stay untouched.
            If locInterrompe Then
                Exit Sub
            End If

            ' Deu despesa, então local contábil
            If parTemDespesaInformada And RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value = 4 Then

                ' Select para buscar o critério do registro corrente  campo = ICLotacao.cdCodigoContabil
                glbSQL = "update " & locTabelaWorkFicha

                ' Level 4 pass with a declared expense. The SET value is a scalar subquery whose
                ' references to the work table name make it correlated, so it is evaluated for
                ' each row being updated.
                glbSQL = glbSQL & " set campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & "  = "

                ' When several entries match, TOP 1 without ORDER BY takes whichever one the
                ' database returns first. When none match, the subquery yields NULL and the column
                ' is set to NULL, which keeps the row eligible for the later passes.
                glbSQL = glbSQL + " (Select top 1 cdCodigoContabil from ICLotacao "
                glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" & locMesExercicio

                ' Relação da ficha  com a alotação
                glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"
                ' Here the register type is matched against the row's own cdTipoDespesa, whereas
                ' the level 6 and generic passes take it from the level's cdTpRegistro setting.
                glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = " & locTabelaWorkFicha & ".cdTipoDespesa"
                glbSQL = glbSQL + "   and ICLotacao.cdlocalcontabil = " & locTabelaWorkFicha & ".cdLocalContabil"

                ' Ties the ICLotacao entry to the level being filled, so each CampoNivel column
                ' receives only codes configured for its own level.
                glbSQL = glbSQL + "   and ICLotacao.cdNivelEstruturaLancamento =  " & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value

                ' Relação da ficha  com a alotação
                If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                    glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                    glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                End If

                ' Builds the validity cut-off. The inner Format6 pads the month to two digits (3
                ' becomes 03), the string is built as day 01 of the exercise month, and it is then
                ' rewritten with the mm/dd/yyyy mask. Entries with dtValidade on or after that
                ' day, or with no dtValidade, qualify.
                glbSQL = glbSQL + "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
                glbSQL = glbSQL + " ) "

                ' Only rows still NULL or holding a single space are written, so a value already
                ' present is never overwritten. The parentheses keep the OR apart from the AND
                ' that follows.
                glbSQL = glbSQL + "   where (campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & " is null " _
                   & "Or campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & " = ' ' )"

                ' Restricts this pass to rows whose cdtipodespesaretencao is 1; other rows for
                ' level 4 are left to the generic passes below.
                glbSQL = glbSQL & "   and cdtipodespesaretencao = 1"

                ' A failed update ends the routine at once; updates already executed for earlier
                ' levels and passes are not undone here.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpdateRecordset, glbPlataforma) Then
                    Exit Sub
                End If

            End If

            '*********************************************************
            '*********************************************************
            '*********************************************************
            '*********************************************************
            ' Deu despesa, então nivel contábil
            If parTemDespesaInformada And RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value = 6 Then

                ' Level 6 pass with a declared expense. It joins ICLotacao to ICEvento like the
                ' generic passes, and also requires the row's cdLocalContabil and
                ' cdCategoriaEconomica to match.
                glbSQL = "update " & locTabelaWorkFicha

                glbSQL = glbSQL & " set campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & " = "
                glbSQL = glbSQL + " (Select top 1 cdCodigoContabil from ICLotacao,ICEvento"

                glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" & locMesExercicio

                ' Relação da ficha  com a alotação
                glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"

                ' Relação Evento is Parcela x Relação da Lotação com o Evento
                glbSQL = glbSQL + "   and ICEvento.nrAnoExercicio = " & locAnoExercicio
                glbSQL = glbSQL + "   and ICEvento.nrMesExercicio = " & locMesExercicio
                ' ICLotacao.cdVerba must equal ICEvento.cdEvento, and further down the row's
                ' cdVerba must equal both, so all three carry the same code.
                glbSQL = glbSQL + "   and ICLotacao.cdVerba = ICEvento.cdEvento"

                ' Da Lotação com o Evento,  a Evento com a Ficha
                glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = '" & RecNiveisEstruturaLancamento("cdTpRegistro").Value & "'"
                ' cdTpRegistro comes from the level configuration as a quoted literal. It must
                ' also equal the event's cdTipoDespesa, which in turn must equal the row's
                ' cdTipoDespesa. A row whose expense type differs from the level setting gets no
                ' value from this pass.
                glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = ICEvento.cdTipoDespesa"

                glbSQL = glbSQL + "   and ICLotacao.cdNivelEstruturaLancamento = " & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value

                ' Relação Evento is Parcela x Relação da Lotação com o Evento

                glbSQL = glbSQL + "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"

                ' Relação da ficha  com a alotação
                If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                    glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                    glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                End If

                glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
                glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacao.cdLocalContabil"
                glbSQL = glbSQL + "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"

                glbSQL = glbSQL + "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "

                glbSQL = glbSQL + "   and ICEvento.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa"
                ' The subquery's closing parenthesis is appended here, so the WHERE added next
                ' belongs to the UPDATE.
                glbSQL = glbSQL + "   and ICEvento.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaEconomica)"

                ' Unlike the level 4 pass, this one has no cdtipodespesaretencao filter, so any
                ' blank row is a candidate.
                glbSQL = glbSQL + "   where " & locnmCampo & " is null Or " & locnmCampo & " = ' '"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpdateRecordset, glbPlataforma) Then
                    Exit Sub
                End If

            End If

            '*********************************************************
            '*********************************************************
            '*********************************************************
            '*********************************************************
            ' Select para buscar o critério do registro corrente  campo = ICLotacao.cdCodigoContabil
            glbSQL = "update " & locTabelaWorkFicha

            ' Generic pass 1 runs for every level regardless of parTemDespesaInformada. It
            ' requires the ICLotacao entry to carry the row's own cdLocalContabil but does not
            ' test cdCategoriaEconomica.
            glbSQL = glbSQL & " set campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & " = "
            glbSQL = glbSQL + " (Select top 1 cdCodigoContabil from ICLotacao,ICEvento"

            glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" & locMesExercicio

            ' Relação da ficha  com a alotação
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICEvento.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL + "   and ICEvento.nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = ICEvento.cdEvento"

            ' Da Lotação com o Evento,  a Evento com a Ficha
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = '" & RecNiveisEstruturaLancamento("cdTpRegistro").Value & "'"
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = ICEvento.cdTipoDespesa"

            glbSQL = glbSQL + "   and ICLotacao.cdNivelEstruturaLancamento = " & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"
            ' Relação da ficha com a alotação
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
            End If

            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
            ' Exact local contabil match; the next pass repeats this statement with
            ' cdLocalContabil = 0 instead.
            glbSQL = glbSQL + "   and  ICLotacao.cdLocalContabil = " & locTabelaWorkFicha & ".cdLocalContabil"
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"

            glbSQL = glbSQL + "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "

            ' The subquery closes after the expense type check, with no economic category
            ' condition.
            glbSQL = glbSQL + "   and ICEvento.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa)"

            ' Writes only rows still NULL or a single space; a row matched here keeps its value
            ' through every later pass.
            glbSQL = glbSQL + "   where " & locnmCampo & " is null Or " & locnmCampo & " = ' '"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpdateRecordset, glbPlataforma) Then
                Exit Sub
            End If
            '*********************************************************
            '**********************************************************
            ' Select para buscar o critério do registro corrente  campo = ICLotacao.cdCodigoContabil
            glbSQL = "update " & locTabelaWorkFicha

            ' Generic pass 2 looks for ICLotacao entries recorded with cdLocalContabil 0. For
            ' example, a row with cdLocalContabil 15 and no entry under 15 is set to NULL by pass
            ' 1, then takes the entry stored under 0 here.
            glbSQL = glbSQL & " set campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & " = "
            glbSQL = glbSQL + " (Select top 1 cdCodigoContabil from ICLotacao,ICEvento"

            glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" & locMesExercicio

            ' Relação da ficha  com a alotação
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICEvento.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL + "   and ICEvento.nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = ICEvento.cdEvento"

            ' Da Lotação com o Evento,  a Evento com a Ficha
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = '" & RecNiveisEstruturaLancamento("cdTpRegistro").Value & "'"
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = ICEvento.cdTipoDespesa"

            glbSQL = glbSQL + "   and ICLotacao.cdNivelEstruturaLancamento = " & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"
            ' Relação da ficha com a alotação
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
            End If

            ' Relação da lotação informa o local contabil
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
            ' An entry stored under local contabil 0 qualifies whatever the row's own
            ' cdLocalContabil is.
            glbSQL = glbSQL + "   and  ICLotacao.cdLocalContabil = 0"

            glbSQL = glbSQL + "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "

            glbSQL = glbSQL + "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
            glbSQL = glbSQL + "   and ICEvento.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa)"

            ' The same blank test means rows filled by the exact match in pass 1 are skipped.
            glbSQL = glbSQL + "   where " & locnmCampo & " is null Or " & locnmCampo & " = ' '"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpdateRecordset, glbPlataforma) Then
                Exit Sub
            End If
            '*********************************************************
            '*********************************************************
            '*********************************************************
            '*********************************************************
            '*********************************************************
            ' Select para buscar o critério do registro corrente  campo = ICLotacao.cdCodigoContabil
            glbSQL = "update " & locTabelaWorkFicha

            ' Generic pass 3 requires the exact local contabil plus a matching
            ' cdCategoriaEconomica. Because it runs after passes 1 and 2, it writes only rows
            ' those passes left NULL.
            glbSQL = glbSQL & " set campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & " = "
            glbSQL = glbSQL + " (Select top 1 cdCodigoContabil from ICLotacao,ICEvento"

            glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" & locMesExercicio

            ' Relação da ficha  com a alotação
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICEvento.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL + "   and ICEvento.nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = ICEvento.cdEvento"

            ' Da Lotação com o Evento,  a Evento com a Ficha
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = '" & RecNiveisEstruturaLancamento("cdTpRegistro").Value & "'"
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = ICEvento.cdTipoDespesa"

            glbSQL = glbSQL + "   and ICLotacao.cdNivelEstruturaLancamento = " & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"

            ' Relação da ficha  com a alotação
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
            ' Here the row's reference is compared with ICEvento.cdReferencia rather than
            ' ICLotacao's; the equality above makes the two the same value.
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacao.cdLocalContabil"

            ' Relação da lotação informa o local contabil
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL + "   and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL + "   and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
            End If

            glbSQL = glbSQL + "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "

            glbSQL = glbSQL + "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
            glbSQL = glbSQL + "   and ICEvento.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa"
            ' Adds the economic category match and closes the subquery.
            glbSQL = glbSQL + "   and ICEvento.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaEconomica)"

            ' This pass tests only for NULL, not for a single space as the other passes do.
            glbSQL = glbSQL + "   where " & locnmCampo & " is null "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpdateRecordset, glbPlataforma) Then
                Exit Sub
            End If
            '*********************************************************
            '*********************************************************
            '*********************************************************
            '*********************************************************
            ' Select para buscar o critério do registro corrente  campo = ICLotacao.cdCodigoContabil
            glbSQL = "update " & locTabelaWorkFicha

            ' Generic pass 4 uses entries stored under cdLocalContabil 0 that also match the row's
            ' cdCategoriaEconomica, filling whatever is still blank after the three passes above.
            glbSQL = glbSQL & " set campoNivel" & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value & " = "
            glbSQL = glbSQL + " (Select top 1 cdCodigoContabil from ICLotacao,ICEvento"

            glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" & locMesExercicio

            ' Relação da ficha  com a alotação
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICEvento.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL + "   and ICEvento.nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = ICEvento.cdEvento"

            ' Da Lotação com o Evento,  a Evento com a Ficha
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = '" & RecNiveisEstruturaLancamento("cdTpRegistro").Value & "'"
            glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = ICEvento.cdTipoDespesa"

            glbSQL = glbSQL + "   and ICLotacao.cdNivelEstruturaLancamento = " & RecNiveisEstruturaLancamento("cdNivelEstruturaLancamento").Value

            ' Relação Evento is Parcela x Relação da Lotação com o Evento
            glbSQL = glbSQL + "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"

            ' Relação da ficha  com a alotação
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
            End If

            ' Relação da lotação informa o local contabil
            glbSQL = glbSQL + "   and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
            glbSQL = glbSQL + "   and  ICLotacao.cdLocalContabil = 0"
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
            glbSQL = glbSQL + "   and ICEvento.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa"

            glbSQL = glbSQL + "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "

            glbSQL = glbSQL + "   and ICEvento.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaEconomica)"

            ' This is the last statement for the level; a row that found no match in any pass
            ' keeps the column NULL.
            glbSQL = glbSQL + "   where " & locnmCampo & " is null Or " & locnmCampo & " = ' '"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpdateRecordset, glbPlataforma) Then
                Exit Sub
            End If
            '*********************************************************
            '*********************************************************
            '*********************************************************

            ' **************************************************************************************
            ' **************************************************************************************

            RecNiveisEstruturaLancamento.MoveNext()

        End While

        ' The level cursor is closed once every level has been processed.
        RecNiveisEstruturaLancamento.Close()

    End Sub

End Class
