' Fills the level columns of the work table named by locTabelaWorkFicha for one exercise month,
' using the launch-structure level 5 entries whose register content matches GblSTR("Sim"). For
' each entry it first copies the informed code from the ICLotacao/ICEvento rows registered at
' local 0. For level 5 it then derives CampoNivel16, the accounting local (cdLocalContabil and
' cdLocalContabilDespesa) and CampoNivel6 in that order, and each step reads columns written by an
' earlier one. Every statement is built in the shared glbSQL string and run through
' supCreateRecordset against the company database. A failed statement or a set locInterrompe ends
' the method at once. Progress is shown through PMsg, which must expose Text and Refresh.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil
    'Variaveis


    Private Sub Parte3_AtualizaCampo5OrçamentoImportados_ComConteudoInformadoLocalGeralZero(ByVal PMsg As Object)
        ' Holds the structure entries that drive the loop; each row supplies the level number, its
        ' description for the progress text and the register type used to filter the work table.
        Dim locRs As DAORecordset

        ' Both tables are restricted to locAnoExercicio/locMesExercicio, so only the structure of
        ' the month being processed is read, and only level 5 entries flagged with the "Sim"
        ' content are returned.
        glbSQL = "Select ICEstruturaLancamento.dsNivelEstruturaLancamento, ICEstruturaLancamento.cdNivelEstruturaLancamento, cdTpRegistro "
        glbSQL = glbSQL & "   from ICEstruturaLancamento, ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & "   where ICEstruturaLancamento.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamento.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamento.cdNivelEstruturaLancamento = 5"
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.dsConteudo = " & GblSTR("Sim")

        ' Opened as a snapshot; if it cannot be created, the method returns before touching the
        ' work table.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSourceOpenSnapshot, glbPlataforma, locRs) Then Exit Sub

        While locRs.EOF = False
            ' The column name is built from the level number, so level 5 gives "CampoNivel5"; it
            ' is reused in the WHERE clause that limits the update to blank rows.
            locnmCampo = "CampoNivel" & locRs("cdNivelEstruturaLancamento").Value
            PMsg.Text = "Inf. de Lançamento " & locRs("dsNivelEstruturaLancamento").Value
            PMsg.Refresh()

            ' Lets pending UI events run so the progress label repaints and locInterrompe can
            ' change; when it is set, the method stops before issuing the next update.
            VB6Methods.DoEvents6()
            If locInterrompe Then Exit Sub

            ' Correlated update: for each work row, the subquery picks one cdCodigoInformado from
            ' ICLotacao joined to ICEvento on verba, reference, register type, level, expense type
            ' and economic category.
            glbSQL = "update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set campoNivel" & locRs("cdNivelEstruturaLancamento").Value & " = "
            ' TOP 1 without ORDER BY keeps a single value when several lotação rows match; if none
            ' match, the column is set to null.
            glbSQL = glbSQL & " (Select top 1 cdCodigoInformado from ICLotacao,ICEvento"
            glbSQL = glbSQL & "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL & "   and ICLotacao.nrMesExercicio =" & locMesExercicio
            glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"
            glbSQL = glbSQL & "   and ICEvento.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & "   and ICEvento.nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL & "   and ICLotacao.cdVerba = ICEvento.cdEvento"
            glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = '" & locRs("cdTpRegistro").Value & "'"
            glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento = " & locRs("cdNivelEstruturaLancamento").Value
            glbSQL = glbSQL & "   and ICLotacao.cdReferencia = ICEvento.cdReferencia"
            glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
            ' The month is padded to two digits (3 becomes "03") and combined with day 01 to build
            ' the first day of the exercise month; entries valid from that day on, or with no
            ' validity date, are kept.
            glbSQL = glbSQL & "   AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
            ' Only lotações registered at accounting local 0 are considered here, so the informed
            ' code does not depend on the row's own local.
            glbSQL = glbSQL & "   and ICLotacao.cdLocalContabil = 0"
            glbSQL = glbSQL & "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
            glbSQL = glbSQL & "   and ICEvento.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa"
            ' inReferencia selects which work-table column matches the event reference: "V" uses
            ' cdVinculoEmpregaticio, "I" uses nrSequenciaIndicador, and any other value adds no
            ' such condition.
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL & "   and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL & "   and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
            End If
            glbSQL = glbSQL & "   and ICEvento.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaEconomica)"
            ' Rows already holding a value are left as they are; only null or single-space columns
            ' are filled.
            glbSQL = glbSQL & "   where " & locnmCampo & " is null Or " & locnmCampo & " = ' '"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSourceExecute, glbPlataforma) Then Exit Sub

            ' The level 5 chain below must keep this order: CampoNivel16 needs CampoNivel5, the
            ' accounting local needs both, and CampoNivel6 needs the accounting local.
            If locRs("cdNivelEstruturaLancamento").Value = 5 Then
                ' First pass for CampoNivel16: takes the level 16 accounting code from the lotação
                ' registered at the row's own cdLocalContabil.
                glbSQL = "update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set campoNivel16  = "
                glbSQL = glbSQL & " (Select top 1 cdCodigoContabil from ICLotacao "
                glbSQL = glbSQL & "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & "   and ICLotacao.nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = " & locTabelaWorkFicha & ".cdTipoDespesa"
                glbSQL = glbSQL & "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
                glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento =  16 "
                glbSQL = glbSQL & "  AND  ICLotacao.cdLocalContabil = " & locTabelaWorkFicha & ".cdLocalContabil "
                If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                    glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                    glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                End If
                glbSQL = glbSQL & "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
                ' Ties the lookup to rows whose level 5 code was filled with a positive value by
                ' the update above.
                glbSQL = glbSQL & " AND campoNivel" & locRs("cdNivelEstruturaLancamento").Value & " > 0 "
                glbSQL = glbSQL & "  and " & locTabelaWorkFicha & ".cdTipoDespesa ='" & locRs("cdTpRegistro").Value & "'"
                glbSQL = glbSQL & " AND campoNivel" & locRs("cdNivelEstruturaLancamento").Value & " > 0 "
                glbSQL = glbSQL & " ) "
                ' Only rows still without a level 16 code are written, so the pass below acts as a
                ' fallback for rows this one left null.
                glbSQL = glbSQL & " where  campoNivel16 is null "
                glbSQL = glbSQL & "  and cdTipoDespesa ='" & locRs("cdTpRegistro").Value & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSourceExecute, glbPlataforma) Then Exit Sub

                ' Second pass for CampoNivel16: the local condition requires
                ' ICLotacao.cdLocalContabil to be 0 and equal to the row's local, so it only
                ' matches work rows whose cdLocalContabil is 0.
                glbSQL = "update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set campoNivel16  = "
                glbSQL = glbSQL & " (Select top 1 cdCodigoContabil from ICLotacao "
                glbSQL = glbSQL & "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & "   and ICLotacao.nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = " & locTabelaWorkFicha & ".cdTipoDespesa"
                glbSQL = glbSQL & "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
                glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento =  16 "
                glbSQL = glbSQL & "   and  ( ICLotacao.cdLocalContabil = 0"
                glbSQL = glbSQL & "  AND  ICLotacao.cdLocalContabil = " & locTabelaWorkFicha & ".cdLocalContabil )"
                If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                    glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                    glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                End If
                glbSQL = glbSQL & "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
                glbSQL = glbSQL & " AND campoNivel" & locRs("cdNivelEstruturaLancamento").Value & " > 0 "
                glbSQL = glbSQL & "  and " & locTabelaWorkFicha & ".cdTipoDespesa ='" & locRs("cdTpRegistro").Value & "'"
                glbSQL = glbSQL & " AND campoNivel" & locRs("cdNivelEstruturaLancamento").Value & " > 0 "
                glbSQL = glbSQL & " ) "
                glbSQL = glbSQL & " where  campoNivel16 is null "
                glbSQL = glbSQL & "  and cdTipoDespesa ='" & locRs("cdTpRegistro").Value & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSourceExecute, glbPlataforma) Then Exit Sub

                ' Sets cdLocalContabil from the organogram lotação identified by the configured
                ' cdOrganogramaContabil, the level 5 code as expense and the level 16 code as
                ' managing unit.
                glbSQL = "update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set cdLocalContabil  =  "
                glbSQL = glbSQL & " COALESCE ( (Select top 1 ICLO.cdLocalContabil from ICLOTACAOORGANOGRAMA ICLO "
                glbSQL = glbSQL & "   where ICLO.nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & "   and ICLO.nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & "   and  ICLO.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                glbSQL = glbSQL & "   and ICLO.CDDESPESA = " & locTabelaWorkFicha & ".CampoNivel5"
                glbSQL = glbSQL & "   and ICLO.CDUNIDADEGESTORA = " & locTabelaWorkFicha & ".CampoNivel16"
                glbSQL = glbSQL & "  and  " & locTabelaWorkFicha & ".cdTipoDespesa =" & GblSTR(locRs("cdTpRegistro").Value)
                glbSQL = glbSQL & "  and  " & locTabelaWorkFicha & ".CAMPONIVEL5 > 0"
                ' COALESCE keeps cdlocalcontabil_origem when no organogram row matches, including
                ' rows whose CampoNivel5 is not positive.
                glbSQL = glbSQL & " ) , cdlocalcontabil_origem),  "

                ' cdLocalContabilDespesa is computed with the same expression, so both columns end
                ' up with the same value.
                glbSQL = glbSQL & "  cdLocalContabilDespesa  =  "
                glbSQL = glbSQL & " COALESCE ( (Select top 1 ICLO.cdLocalContabil from ICLOTACAOORGANOGRAMA ICLO "
                glbSQL = glbSQL & "   where ICLO.nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & "   and ICLO.nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & "   and  ICLO.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                glbSQL = glbSQL & "   and ICLO.CDDESPESA = " & locTabelaWorkFicha & ".CampoNivel5"
                glbSQL = glbSQL & "   and ICLO.CDUNIDADEGESTORA = " & locTabelaWorkFicha & ".CampoNivel16"
                glbSQL = glbSQL & "  and  " & locTabelaWorkFicha & ".cdTipoDespesa =" & GblSTR(locRs("cdTpRegistro").Value)
                glbSQL = glbSQL & "  and  " & locTabelaWorkFicha & ".CAMPONIVEL5 > 0"
                glbSQL = glbSQL & " ) , cdlocalcontabil_origem)  "
                glbSQL = glbSQL & "   where  cdTipoDespesa ='" & locRs("cdTpRegistro").Value & "' "
                ' Rows that already have a nonzero local keep it; only null or 0 locals are
                ' replaced.
                glbSQL = glbSQL & "   and  (cdLocalContabil is null or cdLocalContabil = 0 )"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSourceExecute, glbPlataforma) Then Exit Sub

                ' Level 6 is looked up by the cdLocalContabil written in the previous statement,
                ' so running it earlier would match the old local.
                glbSQL = "update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set campoNivel6  = "
                glbSQL = glbSQL & " (Select top 1 cdCodigoContabil from ICLotacao "
                glbSQL = glbSQL & "   where ICLotacao.nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & "   and ICLotacao.nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = " & locTabelaWorkFicha & ".cdTipoDespesa"
                glbSQL = glbSQL & "   and ICLotacao.cdVerba = " & locTabelaWorkFicha & ".cdVerba"
                glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento =  6 "
                If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                    glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                    glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                End If
                glbSQL = glbSQL & "   and ICLotacao.cdLocalContabil = " & locTabelaWorkFicha & ".cdLocalContabil"
                glbSQL = glbSQL & "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "
                glbSQL = glbSQL & " AND campoNivel" & locRs("cdNivelEstruturaLancamento").Value & "  > 0 "
                glbSQL = glbSQL & " ) "
                ' As with level 16, only rows still lacking a level 6 code for this register type
                ' are written.
                glbSQL = glbSQL & " where  campoNivel6 is null"
                glbSQL = glbSQL & "  and cdTipoDespesa ='" & locRs("cdTpRegistro").Value & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSourceExecute, glbPlataforma) Then Exit Sub

            Else
                ' Sets the source column for the load routine before calling it with level 5, the
                ' register type, the exercise period and the current column name.
                locNMCampoNivelOrigemBusca = "CampoNivel5"
                Parte3_Carrega_DsCodigosDaOrigem_ComReferencia_Despesa(5, locRs("cdTpRegistro").Value, locAnoExercicio, locMesExercicio, locnmCampo)
            End If
            ' Advances to the next structure entry; each entry runs its full set of updates before
            ' the next begins.
            locRs.MoveNext()
        End While
        ' Reached only when the loop runs to the end, after all entries have been processed.
        locRs.Close()
    End Sub

End Class
