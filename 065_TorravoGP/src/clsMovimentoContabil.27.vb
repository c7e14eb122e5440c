' Fills the structure columns campoNivel12, campoNivel16 and campoNivel20 of the work table named
' by locTabelaWorkFicha. One method reads which of levels 12, 16 and 20 are registered for the
' exercise year and month. It maps each level to a source column and runs a chain of UPDATE
' statements that look values up in ICLotacao, ICLotacaoOrganograma or sibling rows of the work
' table. It relies on class state set elsewhere: year, month, work table name, locContainerICTipo
' and locInterrompe. Order matters, because later updates either fill only cells that are still
' empty or overwrite what earlier ones wrote.
Imports SULibrary

Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' Runs once for each (level, record type) pair the cursor returns. parTemDespesaInformada
    ''' enables extra lookups for levels 16 and 12 that are driven by informed expense codes.
    ''' parCarregaPeloLocalContabil_ProcessoFinal makes several updates fill only empty cells, and
    ''' it enables the retention copy and the level-8 fallback for type 3. Any SQL step that does
    ''' not return -1 ends the whole method, so pairs later in the cursor are left as they were.
    ''' </summary>
    Private Sub Parte5_CargaDemaisCamposOrcamento12_16_20(ByVal PMsg As System.Object, _
                                                          ByVal parTemDespesaInformada As Boolean, _
                                                          Optional parCarregaPeloLocalContabil_ProcessoFinal As Boolean = False)

        ' Cursor that drives the loop. Each row gives one structure level (12, 16 or 20) and one
        ' record type, and that record type is also the cdTipoDespesa value the updates filter on.
        Dim RecSet As VBLibrary.DAORecordset

        '-----------------------------------------------------------------------
        '   12 - FONTE DE RECURSO
        '   16 - UNIDADE GESTORA
        '   20 - APLICAÇÃO
        '-----------------------------------------------------------------------

        glbSQL = "Select ICEstruturaLancamento.cdNivelEstruturaLancamento, " & _
                 " ICEstruturaLancamento.dsNivelEstruturaLancamento, " & _
                 "cdTpRegistro "
        glbSQL = glbSQL & "   from ICEstruturaLancamento, ICEstruturaLancamentoRegistro"
        ' Year and month are concatenated without quotes, so they must hold plain numbers for the
        ' statement to parse.
        glbSQL = glbSQL & "   where ICEstruturaLancamento.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamento.nrMesExercicio =" & locMesExercicio
        ' The join on level yields one row per record type registered for each level, so a single
        ' level can be processed several times, once per type.
        glbSQL = glbSQL & "   and ICEstruturaLancamento.cdNivelEstruturaLancamento in (12,16,20)"
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"

        ' A return of -1 means the query opened. Any other result skips all work and goes to the
        ' Else branch.
        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.tpAverage, _
                              glbPlataforma, _
                              RecSet) = -1 Then

            Do While Not RecSet.EOF

                ' The IN list lets only these three codes arrive here. locnmCampo names the
                ' ICLotacaoOrganograma column read by the general update below; for example, level
                ' 16 reads cdUnidadeGestora into campoNivel16.
                Select Case RecSet("cdNivelEstruturaLancamento").Value

                    Case 12
                        locnmCampo = "cdFonteRecurso"
                    Case 16
                        locnmCampo = "cdUnidadeGestora"
                    Case 20
                        locnmCampo = "cdAplicacao"
                End Select

                ' PMsg is late bound, so at run time it only needs Text and Refresh members. It
                ' shows the description of the level being processed.
                PMsg.Text = "Inf. de Lançamento " & RecSet("dsNivelEstruturaLancamento").Value
                PMsg.Refresh()
                ' Pending events get to run before locInterrompe is checked, so an interruption
                ' takes effect between pairs and not in the middle of an update.
                VBLibrary.VB6Methods.DoEvents6()

                If locInterrompe Then

                    Exit Sub
                End If

                ' Level 16 with informed expenses: the accounting code configured in ICLotacao for
                ' the row's expense type, verba and local contábil is tried first, before the
                ' organogram lookup further down.
                If parTemDespesaInformada And locnmCampo = "cdUnidadeGestora" Then

                    glbSQL = "update " & locTabelaWorkFicha
                    glbSQL = glbSQL & " set campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " = "
                    glbSQL = glbSQL & " (Select top 1 cdCodigoContabil from ICLotacao "
                    glbSQL = glbSQL & "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & "   and ICLotacao.nrMesExercicio =" & locMesExercicio
                    ' The outer work-table row drives this correlated subquery: each row's own
                    ' expense type, verba and local contábil pick the ICLotacao entry.
                    glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = " & locTabelaWorkFicha & ".cdTipoDespesa"
                    glbSQL = glbSQL & "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
                    glbSQL = glbSQL & "   and ICLotacao.cdLocalContabil = " & locTabelaWorkFicha & ".cdLocalContabil"
                    glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento =  " & RecSet("cdNivelEstruturaLancamento").Value


                    ' inReferencia decides which work-table column must match cdReferencia: "V"
                    ' uses the employment bond and "I" the indicator sequence. Any other value
                    ' adds no reference filter, so any entry matching the other keys may be taken.
                    If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                        glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                    ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                        glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                    End If
                    glbSQL = glbSQL & "  AND "
                    ' Only entries still valid at the start of the exercise month, or with no
                    ' expiry, qualify. The month is padded with the "00" format (month 3 becomes
                    ' "03"), and the resulting day/month/year text is reformatted as
                    ' month/day/year for the database.
                    glbSQL = glbSQL & "(dtValidade >= '" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
                    ' Gate inside the lookup: the code is taken only when the matching level-5
                    ' entry joined to ICEvento has a non-zero cdCodigoInformado. When that value
                    ' is zero or no such entry exists, the comparison fails, the outer subquery
                    ' yields null and the cell stays null.
                    glbSQL = glbSQL & " AND (Select top 1 COALESCE(cdCodigoInformado,0) AS cdCodigoInformado from ICLotacao,ICEvento"
                    glbSQL = glbSQL & "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & "   and ICLotacao.nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"
                    glbSQL = glbSQL & "   and ICEvento.nrAnoExercicio = " & locAnoExercicio
                    glbSQL = glbSQL & "   and ICEvento.nrMesExercicio = " & locMesExercicio
                    glbSQL = glbSQL & "   and ICLotacao.cdVerba = ICEvento.cdEvento"
                    ' Quoted as text and taken from the current cursor row, so the gate only looks
                    ' at entries of the record type being processed.
                    glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = '" & RecSet("cdTpRegistro").Value & "'"
                    glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento = 5"
                    glbSQL = glbSQL & "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"
                    glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
                    glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacao.cdLocalContabil"
                    glbSQL = glbSQL & "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
                    glbSQL = glbSQL & "   and ICEvento.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa"
                    If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                        glbSQL = glbSQL & "   and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                    ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                        glbSQL = glbSQL & "   and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                    End If
                    ' The closing "> 0" belongs to the inner scalar subquery. The parenthesis on
                    ' the next line closes the outer select that feeds the SET.
                    glbSQL = glbSQL & "   and ICEvento.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaEconomica) > 0 "
                    glbSQL = glbSQL & " ) "
                    ' Only rows not yet filled are touched. The parentheses keep the 9222
                    ' exclusion for type 4 inside the same group as the null test.
                    glbSQL = glbSQL & " where ( campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " is null "

                    'Ajuste para não buscar a baixa quando numa rot 3 com FG da despesa da Retenção
                    If RecSet("cdTpRegistro").Value = 4 Then
                        glbSQL = glbSQL & " and cdEventoRetencao  <> 9222 "
                    End If

                    glbSQL = glbSQL & " ) "
                    ' Restricts the update to work rows whose expense type equals the current
                    ' record type.
                    glbSQL = glbSQL & "  and cdTipoDespesa ='" & RecSet("cdTpRegistro").Value & "'"

                    ' Non-query statements go through the same helper. No recordset is requested
                    ' here, only the success code.
                    If supCreateRecordset(glbSQL, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.tpOptimistic, _
                                          glbPlataforma) <> -1 Then

                        Exit Sub
                    End If

                    ' Final process, type 4: a retention row takes campoNivel16 from the work row
                    ' of the expense it retains. That row is matched by cdTipoDespesaRetencao,
                    ' cdVerbaRetencao, cdCategoriaRetencao, the same local contábil and reference,
                    ' and equal campoNivel5 and campoNivel6.
                    If parCarregaPeloLocalContabil_ProcessoFinal And RecSet("cdTpRegistro").Value = 4 Then
                        glbSQL = "UPDATE  " & locTabelaWorkFicha & " SET CampoNivel16 =        "
                        glbSQL = glbSQL & "   ( SELECT top 1 A.CampoNivel16  AS CampoNivel16 "
                        glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " A "
                        glbSQL = glbSQL & "     Where A.CDTIPODESPESA  = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao"
                        glbSQL = glbSQL & "     AND A.cdlocalcontabil    = " & locTabelaWorkFicha & ".cdlocalcontabil "
                        glbSQL = glbSQL & "     AND A.cdverba    = " & locTabelaWorkFicha & ".cdVerbaRetencao"
                        glbSQL = glbSQL & "     AND A.cdCategoriaEconomica    = " & locTabelaWorkFicha & ".cdCategoriaRetencao"

                        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                            glbSQL = glbSQL & " and A.cdVinculoEmpregaticio = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                            glbSQL = glbSQL & " and A.nrSequenciaIndicador = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                        End If

                        glbSQL = glbSQL & "     AND A.camponivel5    = " & locTabelaWorkFicha & ".camponivel5"
                        glbSQL = glbSQL & "     AND A.camponivel6    = " & locTabelaWorkFicha & ".CampoNivel6"
                        glbSQL = glbSQL & "    )"
                        glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & RecSet("cdTpRegistro").Value

                        ' The NOT ... is null test repeats the subquery, so rows whose matching
                        ' expense row has no level-16 value keep their current cell instead of
                        ' being cleared. There is no null check on the target, so a found value
                        ' replaces one written just above.
                        glbSQL = glbSQL & "  AND NOT ( SELECT top 1 A.CampoNivel16  AS CampoNivel16 "
                        glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " A "
                        glbSQL = glbSQL & "     Where A.CDTIPODESPESA  = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao"
                        glbSQL = glbSQL & "     AND A.cdlocalcontabil    = " & locTabelaWorkFicha & ".cdlocalcontabil "
                        glbSQL = glbSQL & "     AND A.cdverba    = " & locTabelaWorkFicha & ".cdVerbaRetencao"
                        glbSQL = glbSQL & "     AND A.cdCategoriaEconomica    = " & locTabelaWorkFicha & ".cdCategoriaRetencao"

                        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then

                            glbSQL = glbSQL & " and A.cdVinculoEmpregaticio = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then

                            glbSQL = glbSQL & " and A.nrSequenciaIndicador = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                        End If

                        glbSQL = glbSQL & "     AND A.camponivel5    = " & locTabelaWorkFicha & ".camponivel5"
                        glbSQL = glbSQL & "     AND A.camponivel6    = " & locTabelaWorkFicha & ".CampoNivel6"
                        glbSQL = glbSQL & "    ) is null "

                        If supCreateRecordset(glbSQL, _
                                              0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              TipoRecordset.tpOptimistic, _
                                              glbPlataforma) <> -1 Then

                            Exit Sub
                        End If
                    End If

                    ' Type 2: cells of campoNivel16 that are still empty take cdUnidadeGestora
                    ' from the organogram entry whose cdDespesa equals the row's campoNivel5.
                    If RecSet("cdTpRegistro").Value = 2 Then


                        glbSQL = "update " & locTabelaWorkFicha
                        glbSQL = glbSQL & " set campoNivel16  = "
                        glbSQL = glbSQL & " (Select top 1 ICLO.cdUnidadeGestora from ICLOTACAOORGANOGRAMA ICLO "
                        glbSQL = glbSQL & "   where ICLO.nrAnoExercicio =" & locAnoExercicio
                        glbSQL = glbSQL & "   and ICLO.nrMesExercicio =" & locMesExercicio
                        glbSQL = glbSQL & "   and ICLO.CDDESPESA = " & locTabelaWorkFicha & ".CampoNivel5"
                        glbSQL = glbSQL & "  and  " & locTabelaWorkFicha & ".cdTipoDespesa ='" & RecSet("cdTpRegistro").Value & "'"
                        ' These conditions sit inside the subquery, so rows with a campoNivel5 of
                        ' 0 or less get null from it and remain null.
                        glbSQL = glbSQL & "  and  " & locTabelaWorkFicha & ".CAMPONIVEL5 > 0"
                        glbSQL = glbSQL & "  and cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                        glbSQL = glbSQL & " ) "
                        glbSQL = glbSQL & "   where  cdTipoDespesa ='" & RecSet("cdTpRegistro").Value & "' "
                        glbSQL = glbSQL & "   and campoNivel16 is null  "

                        If supCreateRecordset(glbSQL, _
                                              0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              TipoRecordset.tpOptimistic, _
                                              glbPlataforma) <> -1 Then

                            Exit Sub
                        End If

                    End If

                ElseIf parTemDespesaInformada And _
                       locnmCampo = "cdFonteRecurso" And _
                       Not parCarregaPeloLocalContabil_ProcessoFinal And _
                       RecSet("cdTpRegistro").Value = 4 Then

                    ' Level 12, type 4, not final: a retention row copies campoNivel12 from the
                    ' row with the same registration and contract whose verba and expense type are
                    ' the retained ones.
                    glbSQL = "Update " & locTabelaWorkFicha
                    glbSQL = glbSQL & " set  campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " = "
                    glbSQL = glbSQL & " (SELECT top 1 campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " FROM " & locTabelaWorkFicha & " As W"
                    glbSQL = glbSQL & " Where W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
                    glbSQL = glbSQL & " And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato"
                    glbSQL = glbSQL & " And W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
                    glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao )"

                    ' Only rows that have a retention verba, a zero cdmatricularetencao and a
                    ' still-empty level-12 cell are changed; a row with cdVerbaRetencao 0, for
                    ' example, is skipped.
                    glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
                    glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao = 0"

                    glbSQL = glbSQL & "   and ( ( campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " is null ) )"
                    glbSQL = glbSQL & "  and cdTipoDespesa ='" & RecSet("cdTpRegistro").Value & "'"

                    If supCreateRecordset(glbSQL, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.tpOptimistic, _
                                          glbPlataforma) <> -1 Then

                        Exit Sub
                    End If

                End If

                ' General step for every pair: the cell gets the first non-null result of two
                ' ICLotacaoOrganograma lookups. The first matches cdDespesa to campoNivel5; the
                ' second uses level-8 entries of the same local contábil.
                glbSQL = "update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " = "
                glbSQL = glbSQL & " Coalesce("
                glbSQL = glbSQL & "    (Select top 1 " & locnmCampo & " from ICLotacaoOrganograma"
                glbSQL = glbSQL & "     where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                glbSQL = glbSQL & "      and nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & "      and nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & "      and cdDespesa = " & locTabelaWorkFicha & ".CampoNivel5)"
                glbSQL = glbSQL & " ,"

                'Para Órgão Auxiliary-Convenio e Unid. Gestora Governo
                glbSQL = glbSQL & "    (Select top 1 " & locnmCampo & " from ICLotacaoOrganograma"
                glbSQL = glbSQL & "     where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                glbSQL = glbSQL & "      and nrNivel = 8"
                glbSQL = glbSQL & "      and nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & "      and nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & "      and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacaoOrganograma.cdLocalContabil"
                ' Level-8 match: the last locTamanhoMascaraCategoriaEcon characters of cdLotacao
                ' must equal the row's economic category. With a length of 3, for example, only
                ' the final three characters are compared.
                glbSQL = glbSQL & "      and right(cdLotacao, " & locTamanhoMascaraCategoriaEcon & ")= " & locTabelaWorkFicha & ".cdCategoriaEconomica)"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & "  where cdTipoDespesa ='" & RecSet("cdTpRegistro").Value & "'"

                ' Type 2 and the final process only fill empty cells. In every other case the
                ' update covers all rows of the type and replaces values from earlier steps, and a
                ' cell becomes null when neither lookup finds a row.
                If RecSet("cdTpRegistro").Value = 2 Or parCarregaPeloLocalContabil_ProcessoFinal Then

                    glbSQL = glbSQL & " AND ( campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " is null  )"

                End If

                'Ajuste para não buscar a baixa quando numa rot 3 com FG da despesa da Retenção
                If RecSet("cdTpRegistro").Value = 4 Then
                    ' Same exclusion as in the level-16 step, so these type-4 rows keep whatever
                    ' the earlier steps gave them.
                    glbSQL = glbSQL & " and cdEventoRetencao  <> 9222 "
                End If

                ' A failure here ends the whole load, including the level-20 step of the same
                ' pair.
                If supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.tpOptimistic, _
                                      glbPlataforma) <> -1 Then
                    Exit Sub
                End If

                ' Final process, type 3, level 16: a second attempt for cells that are still null
                ' or 0 after the general step.
                If RecSet("cdTpRegistro").Value = 3 And RecSet("cdNivelEstruturaLancamento").Value = 16 And parCarregaPeloLocalContabil_ProcessoFinal Then


                    glbSQL = "update " & locTabelaWorkFicha
                    glbSQL = glbSQL & " set campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " = "
                    glbSQL = glbSQL & " Coalesce("
                    glbSQL = glbSQL & "    (Select top 1 " & locnmCampo & " from ICLotacaoOrganograma"
                    glbSQL = glbSQL & "     where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                    glbSQL = glbSQL & "      and nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & "      and nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & "      and cdDespesa = " & locTabelaWorkFicha & ".CampoNivel5"
                    glbSQL = glbSQL & ") ,"

                    'Para Órgão Auxiliary-Convenio e Unid. Gestora Governo
                    glbSQL = glbSQL & "    (Select max ( " & locnmCampo & ")  from ICLotacaoOrganograma"
                    ' The fallback uses max instead of top 1, so when several level-8 entries
                    ' exist for the local contábil, the highest code is taken.
                    glbSQL = glbSQL & "     where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                    glbSQL = glbSQL & "      and nrNivel = 8"
                    glbSQL = glbSQL & "      and nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & "      and nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & "      and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacaoOrganograma.cdLocalContabil )"
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & "  where cdTipoDespesa ='" & RecSet("cdTpRegistro").Value & "'"
                    glbSQL = glbSQL & "  AND ( campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " is null  or campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " = 0 )"
                    ' Applies only where the local contábil has more than one non-null value at
                    ' level 8, because count ignores nulls. With exactly one such value, this step
                    ' changes nothing.
                    glbSQL = glbSQL & "  and  (Select count ( " & locnmCampo & ")  from ICLotacaoOrganograma"
                    glbSQL = glbSQL & "     where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                    glbSQL = glbSQL & "      and nrNivel = 8"
                    glbSQL = glbSQL & "      and nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & "      and nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & "      and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacaoOrganograma.cdLocalContabil ) > 1 "

                    If supCreateRecordset(glbSQL, _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        TipoRecordset.tpOptimistic, _
                                        glbPlataforma) <> -1 Then
                        Exit Sub
                    End If

                End If

                ' Level 20 gets one more pass through ICLotacao, whatever the record type.
                If RecSet("cdNivelEstruturaLancamento").Value = 20 Then

                    ' APLICAÇÃO
                    glbSQL = "update " & locTabelaWorkFicha
                    glbSQL = glbSQL & " set campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " = "
                    glbSQL = glbSQL & " ( "

                    ' Coalesce turns a found entry with a null code into 0. When no entry matches,
                    ' the subquery itself is null, and so is the cell.
                    glbSQL = glbSQL & "    Select top 1 Coalesce(cdCodigoContabil,0) as cdCodigoContabil from ICLotacao"
                    glbSQL = glbSQL & "     where nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & "      and nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & "      and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacao.cdLocalContabil"
                    glbSQL = glbSQL & "      and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba "
                    glbSQL = glbSQL & "      and ICLotacao.cdNivelEstruturaLancamento = 20 "

                    If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then

                        'QUANDO VÍNCULO EMPREGATÍCIO
                        glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                    ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then

                        'QUANDO INDICADOR
                        glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                    End If
                    glbSQL = glbSQL & "  AND "
                    glbSQL = glbSQL & "(dtValidade >= '" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & "  where cdTipoDespesa ='" & RecSet("cdTpRegistro").Value & "'"
                    ' Only cells holding 0 are recalculated, so this step refines zeros left by
                    ' the general lookup and never touches null cells.
                    glbSQL = glbSQL & "  and campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " = 0 "

                    If parCarregaPeloLocalContabil_ProcessoFinal Then

                        glbSQL = glbSQL & " AND ( campoNivel" & RecSet("cdNivelEstruturaLancamento").Value & " is null )"
                    End If

                    If supCreateRecordset(glbSQL, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.tpOptimistic, _
                                          glbPlataforma) <> -1 Then
                        Exit Sub
                    End If
                End If

                ' Moves to the next pair. glbSQL has been overwritten by the updates, but the
                ' cursor was opened from its earlier text.
                RecSet.MoveNext()
            Loop

            ' Reached only when every pair has completed without an early exit.
            RecSet.Close()

        Else
            ' The cursor could not be opened, so no work-table cell is updated.
            Exit Sub
        End If

    End Sub

End Class
