' Fills blank classification columns of the work table named by locTabelaWorkFicha, for the
' expense structure level 5 of the current exercise month, using correlated UPDATE statements
' built into the shared glbSQL string. Each procedure first reads the level-5 structure rows whose
' register entry is marked 'Sim', then issues one UPDATE per row and record type. The first
' procedure copies informed codes from ICLotacao/ICEvento and then fills campoNivel16. The second
' fills what is still blank from ICLotacaoOrganograma. Both depend on class state set elsewhere
' (year, month, work table, ICTipo settings) and both stop when locInterrompe is set.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil
#Region " Propriedades / Variáveis "


#End Region

#Region " Metodo Privado "
    ''' <summary>
    ''' Sets parTemDespesaInformada to True only when at least one level-5 structure row marked
    ''' 'Sim' exists. If there is none, the loop never runs and the flag keeps whatever value the
    ''' caller passed in.
    ''' </summary>
    Private Sub Parte1_AtualizaCampo5OrçamentoImportados_ComConteudoInformado(ByVal PMsg As Object,
                                                                              ByRef parTemDespesaInformada As Boolean)

        ' Holds the level-5 structure rows. Each one carries the record type cdTpRegistro, which
        ' drives the UPDATEs below.
        Dim locRStmp As VBLibrary.DAORecordset

        'Localizar Tipos cadastrados
        glbSQL = "Select ICEstruturaLancamento.*, cdTpRegistro" + " from ICEstruturaLancamento, ICEstruturaLancamentoRegistro"
        ' Year and month are concatenated straight into the SQL text, so both tables are
        ' restricted to the same exercise period.
        glbSQL = glbSQL + "   where ICEstruturaLancamento.nrAnoExercicio =" + CStr(locAnoExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamento.nrMesExercicio =" + CStr(locMesExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamento.cdNivelEstruturaLancamento = 5"

        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.nrAnoExercicio =" + CStr(locAnoExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.nrMesExercicio =" + CStr(locMesExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.dsConteudo = " + "'Sim'"

        ' A False return ends the procedure before any UPDATE runs, and the caller's flag is left
        ' untouched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, locRStmp) Then
            Exit Sub
        End If

        While Not locRStmp.EOF

            ' Set inside the loop, so it becomes True as soon as the first qualifying row is read.
            parTemDespesaInformada = True
            'Nessa primeira parte, somente os locais em que teve a Despesa informada e tem Conteúdo de preenchimento Obrigatório
            locnmCampo = "CampoNivel" & locRStmp("cdNivelEstruturaLancamento").Value
            ' PMsg is late-bound, so any control with Text and Refresh works. DoEvents6 lets the
            ' screen repaint and lets an interrupt request set locInterrompe before the next
            ' UPDATE.
            PMsg.Text = "Inf. de Lançamento " & locRStmp("dsNivelEstruturaLancamento").Value
            PMsg.Refresh()
            VBLibrary.VB6Methods.DoEvents6()

            If locInterrompe Then Exit Sub

            ' The subquery is correlated to the work-table row, and TOP 1 keeps it to a single
            ' cdCodigoInformado when several lotação rows match. The target column is campoNivel
            ' followed by the level number, so level 5 writes campoNivel5.
            glbSQL = "update " + locTabelaWorkFicha
            glbSQL = glbSQL & " set campoNivel" & locRStmp("cdNivelEstruturaLancamento").Value & " = "
            glbSQL = glbSQL + " (Select top 1 cdCodigoInformado from ICLotacao,ICEvento"
            glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" + CStr(locAnoExercicio)
            glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" + CStr(locMesExercicio)

            ''' Vai tratar aqui a Referência do Vinculo

            glbSQL = glbSQL + "   and " + locTabelaWorkFicha + ".cdVerba = ICLotacao.cdVerba"

            glbSQL = glbSQL + "   and ICEvento.nrAnoExercicio = " + CStr(locAnoExercicio)
            glbSQL = glbSQL + "   and ICEvento.nrMesExercicio = " + CStr(locMesExercicio)
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = ICEvento.cdEvento"
            ' The record type is quoted as text here but the level number is not. The SQL
            ' therefore mixes a string comparison with a numeric one.
            glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = '" & locRStmp("cdTpRegistro").Value & "'"
            glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento = " & locRStmp("cdNivelEstruturaLancamento").Value
            ' Builds "01/" plus the zero-padded month plus the year, so month 3 gives 01/03
            ' followed by the year, and reformats it as mm/dd/yyyy. Entries still valid on or
            ' after that first day, or with no validity date, qualify.
            glbSQL = glbSQL + "   AND (dtValidade >= '" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & CStr(locAnoExercicio), "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
            glbSQL = glbSQL + "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"
            glbSQL = glbSQL + "   and " + locTabelaWorkFicha + ".cdVerba = ICEvento.cdEvento"
            glbSQL = glbSQL + "   and " + locTabelaWorkFicha + ".cdLocalContabil = ICLotacao.cdLocalContabil"
            glbSQL = glbSQL + "   and ICLotacao.cdVerba = " + locTabelaWorkFicha + ".cdVerba"
            glbSQL = glbSQL + "   and ICEvento.cdTipoDespesa = " + locTabelaWorkFicha + ".cdTipoDespesa"
            ' inReferencia decides which work-table column is matched against
            ' ICEvento.cdReferencia. "V" uses the employment bond and "I" uses the indicator
            ' sequence. Any other value adds no reference filter, so the match relies on the other
            ' conditions only.
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL + "   and ICEvento.cdReferencia = " + locTabelaWorkFicha + ".cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL + "   and ICEvento.cdReferencia = " + locTabelaWorkFicha + ".nrSequenciaIndicador"
            End If
            glbSQL = glbSQL + "   and ICEvento.cdCategoriaEconomica = " + locTabelaWorkFicha + ".cdCategoriaEconomica)"
            ' Only rows whose level column is null or a single space are written, so values
            ' already present are never overwritten. locnmCampo was built from the same level
            ' number as the SET column.
            glbSQL = glbSQL + "   where " + locnmCampo + " is null Or " + locnmCampo + " = ' '"

            ' The UPDATE runs through the same recordset helper without an output recordset. A
            ' failure ends the whole procedure, and later structure rows are skipped.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ''   Verba Comum ou Situação
            If locRStmp("cdTpRegistro").Value = 2 Then 'Situações ou Verbas

                ' For record type 2, campoNivel16 receives the managing unit from the organogram
                ' lotação. That unit is looked up by the expense code already placed in
                ' CampoNivel5, so this step needs the level-5 UPDATE above to have run first.
                glbSQL = "update " + locTabelaWorkFicha
                glbSQL = glbSQL + " set campoNivel16  = "
                glbSQL = glbSQL + " (Select top 1 ICLO.cdUnidadeGestora from ICLOTACAOORGANOGRAMA ICLO "
                glbSQL = glbSQL + "   where ICLO.nrAnoExercicio =" + CStr(locAnoExercicio)
                glbSQL = glbSQL + "   and ICLO.nrMesExercicio =" + CStr(locMesExercicio)
                glbSQL = glbSQL & "   and ICLO.cdOrganograma =" & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value

                glbSQL = glbSQL + "   and ICLO.CDDESPESA = " + locTabelaWorkFicha + ".CampoNivel5"
                glbSQL = glbSQL & "  and  " + locTabelaWorkFicha + ".cdTipoDespesa ='" & locRStmp("cdTpRegistro").Value & "'"
                ' CAMPONIVEL5 > 0 keeps rows without an expense code from matching, so their
                ' campoNivel16 stays null.
                glbSQL = glbSQL + "  and  " + locTabelaWorkFicha + ".CAMPONIVEL5 > 0"
                glbSQL = glbSQL + " ) "
                glbSQL = glbSQL & "   where  cdTipoDespesa ='" & locRStmp("cdTpRegistro").Value & "' "
                ' Only rows whose campoNivel16 is still null and whose cdTipoDespesa equals the
                ' current record type are updated.
                glbSQL = glbSQL + "   and campoNivel16 is null "

            Else
                'Apenas o cdCodigoContabil para quem não for Verba Comum
                glbSQL = "update " + locTabelaWorkFicha
                ' For record types other than 2, campoNivel16 takes the accounting code from
                ' ICLotacao entries registered at level 16 for the same verba, local and record
                ' type.
                glbSQL = glbSQL + " set campoNivel16  = "
                glbSQL = glbSQL + " (Select top 1 cdCodigoContabil from ICLotacao "
                glbSQL = glbSQL + "   where ICLotacao.nrAnoExercicio =" + CStr(locAnoExercicio)
                glbSQL = glbSQL + "   and ICLotacao.nrMesExercicio =" + CStr(locMesExercicio)
                glbSQL = glbSQL + "   and ICLotacao.cdTpRegistro = " + CStr(locTabelaWorkFicha) + ".cdTipoDespesa"
                glbSQL = glbSQL + "   and ICLotacao.cdVerba = " + CStr(locTabelaWorkFicha) + ".cdVerba"
                glbSQL = glbSQL + "   and ICLotacao.cdNivelEstruturaLancamento = " & " 16 "
                glbSQL = glbSQL + "   and ICLotacao.cdLocalContabil = " + CStr(locTabelaWorkFicha) + ".cdLocalContabil"

                ' Applies the same inReferencia rule as the level-5 lookup, so both columns are
                ' resolved against the same reference.
                If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                    glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " + locTabelaWorkFicha + ".cdVinculoEmpregaticio"
                ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                    glbSQL = glbSQL + "   and ICLotacao.cdReferencia = " + locTabelaWorkFicha + ".nrSequenciaIndicador"
                End If

                glbSQL = glbSQL + "  AND (dtValidade >= '" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & CStr(locAnoExercicio), "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "

                ' Inside the subquery this refers to the work-table level column, so rows whose
                ' level-5 code is still empty or zero get no accounting code.
                glbSQL = glbSQL & " AND campoNivel" & locRStmp("cdNivelEstruturaLancamento").Value & " > 0 "
                glbSQL = glbSQL & "  and " + locTabelaWorkFicha + ".cdTipoDespesa ='" & locRStmp("cdTpRegistro").Value & "'"
                glbSQL = glbSQL + " ) "
                glbSQL = glbSQL + " where  campoNivel16 is null "
                glbSQL = glbSQL & "  and cdTipoDespesa ='" & locRStmp("cdTpRegistro").Value & "'"
            End If


            ' Runs whichever campoNivel16 UPDATE was built above. A False return stops processing
            ' of the remaining structure rows.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' Moves to the next structure row. Without this call the loop would repeat the same
            ' UPDATEs forever.
            locRStmp.MoveNext()

        End While

        locRStmp.Close()

    End Sub

    ''' <summary>
    ''' Second pass for the same level-5 structure rows. It fills the level column from the
    ''' organogram lotação instead of from informed codes, and writes only where the column is still
    ''' blank.
    ''' </summary>
    Private Sub Parte2_AtualizaCampo5OrçamentoImportado(ByVal PMsg As Object)

        Dim locRStmp As VBLibrary.DAORecordset

        'Localizar Tipos cadastrados
        glbSQL = "Select ICEstruturaLancamento.cdNivelEstruturaLancamento, ICEstruturaLancamento.dsNivelEstruturaLancamento, cdTpRegistro "
        glbSQL = glbSQL + "   from ICEstruturaLancamento, ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL + "   where ICEstruturaLancamento.nrAnoExercicio =" & CStr(locAnoExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamento.nrMesExercicio =" + CStr(locMesExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamento.cdNivelEstruturaLancamento = 5 "

        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.nrAnoExercicio =" + CStr(locAnoExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.nrMesExercicio =" + CStr(locMesExercicio)
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"
        glbSQL = glbSQL + "   and ICEstruturaLancamentoRegistro.dsConteudo = " + "'Sim'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, locRStmp) Then
            Exit Sub
        End If

        While Not locRStmp.EOF

            ' The column copied from ICLotacaoOrganograma is always cdDespesa. locnmCampo is
            ' reused here as the source column name, not as the target column.
            locnmCampo = "cdDespesa"
            PMsg.Text = "Inf. de Lançamento " & locRStmp("dsNivelEstruturaLancamento").Value
            PMsg.Refresh()
            VBLibrary.VB6Methods.DoEvents6()

            If locInterrompe Then Exit Sub

            glbSQL = "update " + locTabelaWorkFicha
            glbSQL = glbSQL & " set campoNivel" & locRStmp("cdNivelEstruturaLancamento").Value & " = "
            ' The subquery reads only the organogram configured in the ICTipo container.
            glbSQL = glbSQL + " (Select top 1 " + locnmCampo + " from ICLotacaoOrganograma"
            glbSQL = glbSQL & "  where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value

            ' Level 8 of the organogram is the only one read here.
            glbSQL = glbSQL + "   and nrNivel = 8" + "" 'Só para a Despesa,para os Demais Niveis há outra Parte 
            glbSQL = glbSQL + "   and nrAnoExercicio =" + CStr(locAnoExercicio)
            glbSQL = glbSQL + "   and nrMesExercicio =" + CStr(locMesExercicio)
            ' The lotação must belong to the same accounting local as the work-table row.
            glbSQL = glbSQL + "   and " + locTabelaWorkFicha + ".cdLocalContabil = ICLotacaoOrganograma.cdLocalContabil"
            ' Compares the rightmost locTamanhoMascaraCategoriaEcon characters of cdLotacao with
            ' the row's economic category. For example, with a length of 4 the lotação's last four
            ' characters must equal cdCategoriaEconomica.
            glbSQL = glbSQL + "   and right(cdLotacao, " + (locTamanhoMascaraCategoriaEcon) + ")= " + locTabelaWorkFicha + ".cdCategoriaEconomica)"
            glbSQL = glbSQL & "  where cdTipoDespesa ='" & locRStmp("cdTpRegistro").Value & "'"
            ' Rows already filled by an earlier UPDATE keep their value, because only null or
            ' single-space level columns of the current record type are targeted.
            glbSQL = glbSQL & " and ( campoNivel" & locRStmp("cdNivelEstruturaLancamento").Value & " = ' ' OR campoNivel" & locRStmp("cdNivelEstruturaLancamento").Value & " IS NULL  )"

            ' A failing UPDATE ends the procedure, and the remaining structure rows are not
            ' processed.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            locRStmp.MoveNext()

        End While

        ' Closed only after the loop ends normally. The early exits above return before reaching
        ' this line.
        locRStmp.Close()

    End Sub
#End Region

End Class
