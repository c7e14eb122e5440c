' Completes the working table named by locTabelaWorkFicha for one exercise year and month through
' a long, fixed chain of SQL statements, each built in the shared glbSQL string and run with
' supCreateRecordset. It first fills missing cdLocalContabil values and then CampoNivel columns
' for type-3 rows. It can then move net amounts between cdLocalContabil values through inserted
' type-6 rows, and finally copies CampoNivel values level by level from rows linked by the
' retention columns. Helper methods of the class run at fixed points, sharing state such as
' snpWork and locContainerICTipo. Any failed statement ends the method, keeping earlier updates.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDAO
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' PMsg is late-bound, so any object with Text and Refresh members serves for the progress
    ''' messages written throughout; a missing member fails only at run time. The method returns
    ''' nothing: every result is written into the work table. Each Exit Sub leaves the statements
    ''' already run in place and skips all later steps, including the helper calls at the end, so a
    ''' failure part way through leaves the table partly completed.
    ''' </summary>
    Private Sub CarregaDespesasOrcamentoContasContabeis(ByVal PMsg As Object, dadosSelecaoFuncionario As Seleciona)

        ' Driving recordset for both rebalancing passes. It is opened forward-only at the start of
        ' each pass, read once from first to last row, and closed when that pass ends.
        Dim locsnpWorkMatriculas As DAORecordset

        ' Scratch recordset for the type-6 category lookup, the type-6 verba selection and the
        ' existence check of the second pass; each use assigns it a new query result, so a value
        ' read from it must be used before the next query.
        Dim locsnpWork As DAORecordset

        ' Verba code given to the type-6 rows and used by both rebalancing passes and the final
        ' net updates. It starts at 0 and is chosen on the first pass iteration that finds one;
        ' while it stays 0 the choice is retried on every iteration and nothing is inserted.
        ' Because it is Int16, assigning a cdVerba above 32767 raises an overflow at run time.
        Dim loccdVerbaAux As Int16

        ' Holds a leading comma followed by the reference column name, set near the end from
        ' inReferencia. It stays empty for any value other than 'V' or 'I', and then neither the
        ' category select list nor its per-row filter carry a reference column.
        Dim locCDCATEGORIA As String = ""

        ' Starts False and is handed to the first part step and to the later helpers. The
        ' ICLotacao place fill, the cdLocalContabilDespesa bookkeeping and the sync of
        ' cdLocalContabilTemp run only when it is True after that step returns.
        Dim locAtualizaLocalContabilAnterior As Boolean = False

        ' The four part steps run in this fixed order, each receiving PMsg for its progress
        ' messages. All of them finish before subSalvaLocalContabil and before the place fills
        ' below; the first two of those fills only touch rows that are still empty after the part
        ' steps.
        Call Parte1_AtualizaCampo5OrçamentoImportados_ComConteudoInformado(PMsg, locAtualizaLocalContabilAnterior)

        Call Parte2_AtualizaCampo5OrçamentoImportado(PMsg)
        Call Parte3_AtualizaCampo5OrçamentoImportados_ComConteudoInformadoLocalGeralZero(PMsg)
        Call Parte4_AtualizaCampo5OrçamentoImportado_LocalGeralZero(PMsg)

        Call subSalvaLocalContabil(locTabelaWorkFicha)


        ' Counts the rows whose cdEventoRetencao is 9222 to choose the path. A positive count
        ' hands the place assignment to Parte4_1_AtualizaCampo5_9222, while a zero count runs the
        ' fill chain of the Else branch. snpWork is a recordset variable held outside this method
        ' and reused by several later queries.
        glbSQL = "Select count(cdEventoRetencao) as contador from " & locTabelaWorkFicha
        glbSQL = glbSQL & " Where cdEventoRetencao  = 9222"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                              glbPlataforma, snpWork) = ERRO_SUCESSO Then
            If snpWork.EOF = False Then
                ' Only the count decides the branch; the 9222 rows themselves are not read at this
                ' point.
                If CInt(snpWork!contador) > 0 Then
                    Call Parte4_1_AtualizaCampo5_9222(PMsg)
                Else
                    ' First fill, only when the flag is True: each row with an empty
                    ' cdLocalContabil and cdtipodespesaretencao 3 takes the place of a level-5
                    ' ICLotacao entry of the exercise month matching its cdVerba, its
                    ' cdTipoDespesa as cdTpRegistro and its CampoNivel5 as cdCodigoInformado.
                    If locAtualizaLocalContabilAnterior = True Then
                        glbSQL = "update " & locTabelaWorkFicha
                        'parecido com msgCampoVazio
                        glbSQL = glbSQL & " set cdLocalContabil  = "
                        ' TOP 1 makes the correlated subquery return a single value even when
                        ' several ICLotacao entries qualify, with no ORDER BY deciding which one.
                        ' When none qualify the column becomes NULL, which keeps the row eligible
                        ' for the organogram fill and the cdLocalContabilTemp fallback that
                        ' follow.
                        glbSQL = glbSQL & " (Select top 1 cdLocalContabil from ICLotacao "
                        glbSQL = glbSQL & "   where ICLotacao.nrAnoExercicio =" & CStr(locAnoExercicio)
                        glbSQL = glbSQL & "   and ICLotacao.nrMesExercicio =" & CStr(locMesExercicio)
                        glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdVerba = ICLotacao.cdVerba"
                        glbSQL = glbSQL & "   and ICLotacao.cdTpRegistro = " & locTabelaWorkFicha & ".cdTipoDespesa"
                        glbSQL = glbSQL & "   and ICLotacao.cdCodigoInformado = " & locTabelaWorkFicha & ".CampoNivel5"


                        glbSQL = glbSQL & "   and ICLotacao.cdNivelEstruturaLancamento = 5 "

                        ' The reference match depends on the type setting: 'V' compares
                        ' cdReferencia with the row's cdVinculoEmpregaticio, 'I' with its
                        ' nrSequenciaIndicador, and any other value adds no reference condition,
                        ' so an entry for any reference may then be picked.
                        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                            glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
                        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                            glbSQL = glbSQL & "   and ICLotacao.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                        End If

                        ' Entries qualify when dtValidade is NULL or not earlier than the first
                        ' day of the exercise month. The month is padded to two digits first, so
                        ' month 3 yields 01/03/ followed by the year, and that text is passed
                        ' through the mm/dd/yyyy pattern before being quoted into the SQL.
                        glbSQL = glbSQL & "  AND (dtValidade >= '" & VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & CStr(locAnoExercicio), "mm/dd/yyyy", 0, 0) & "' OR dtValidade IS NULL ) "


                        glbSQL = glbSQL & " ) "


                        ' Only rows whose cdLocalContabil is NULL or a single space are touched,
                        ' so places already set by the part steps are kept.
                        glbSQL = glbSQL & "   where (cdLocalContabil is null Or cdLocalContabil = ' ' )"


                        '델gs-5768: Produto: Orçamento Contábil - Alterado na expressão (null ou 0) para nada, já que o nulo foi alterado antes.
                        glbSQL = glbSQL & "   and cdtipodespesaretencao = 3"


                        '델GS-3290 data 17/02/2021 start
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                               glbPlataforma) <> ERRO_SUCESSO Then
                            ' A failure here ends the whole method: the organogram fill, the
                            ' retention loop, the rebalancing and every later step are skipped,
                            ' and nothing above is undone.
                            Exit Sub
                        End If

                    End If

                    ' Second fill, run on the zero-count path whatever the flag: rows still
                    ' without a place take the cdLocalContabil of the ICLotacaoOrganograma entry
                    ' of the configured cdOrganogramaContabil and exercise month whose cdDespesa
                    ' equals their CampoNivel5. Because it runs after the ICLotacao fill, the
                    ' ICLotacao value wins wherever both exist.
                    glbSQL = "Update " & locTabelaWorkFicha
                    glbSQL = glbSQL & " set cdLocalContabil ="
                    glbSQL = glbSQL & "(Select top 1 ICLotacaoOrganograma.cdLocalContabil from ICLotacaoOrganograma"
                    glbSQL = glbSQL & "  where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
                    glbSQL = glbSQL & "   and ICLotacaoOrganograma.nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & "   and ICLotacaoOrganograma.nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & "   and ICLotacaoOrganograma.cdDespesa = " & locTabelaWorkFicha & ".CampoNivel5)"
                    glbSQL = glbSQL & "   where cdLocalContabil is null Or cdLocalContabil = ' '"

                    '델GS-3290 data 17/02/2021 end

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                    glbPlataforma) <> ERRO_SUCESSO Then
                        Exit Sub
                    End If

                    ' Third fill: every row with cdTipoDespesa above 3 is overwritten with the
                    ' place of a type 1 or 3 row of the same cdMatricula and sqContrato whose
                    ' cdVerba equals its cdverbaretencao and whose place is positive. With no such
                    ' row the subquery yields NULL, so a type-4 row whose retention verba is
                    ' absent from its contract ends with a NULL place that the cdLocalContabilTemp
                    ' copy below then fills.
                    glbSQL = " Update " & locTabelaWorkFicha
                    glbSQL = glbSQL & " set cdLocalContabil =("
                    glbSQL = glbSQL & " Select top 1 W.cdLocalContabil from " & locTabelaWorkFicha & " as W"
                    glbSQL = glbSQL & "  where W.cdMatricula =" & locTabelaWorkFicha & ".cdMatricula"
                    glbSQL = glbSQL & "  and W.sqContrato =" & locTabelaWorkFicha & ".sqContrato"
                    glbSQL = glbSQL & "  and w.cdVerba  = " & locTabelaWorkFicha & ".cdverbaretencao"
                    glbSQL = glbSQL & "  and W.cdTipoDespesa in(1,3)"
                    glbSQL = glbSQL & "  and W.cdLocalContabil > 0)"

                    glbSQL = glbSQL & " where cdTipoDespesa > 3 "

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                           glbPlataforma) <> ERRO_SUCESSO Then
                        Exit Sub
                    End If

                End If

            End If
        End If
        ' Closes the count result before snpWork is reopened for the retention loop.
        snpWork.Close()

        ' Fallback on every path for rows still without a place: NULL or 0 takes the value kept in
        ' cdLocalContabilTemp. It runs before the comparisons of cdLocalContabil with
        ' cdLocalContabilTemp below, so rows filled here compare as unchanged.
        glbSQL = "Update " & locTabelaWorkFicha & " set cdLocalContabil = cdLocalContabilTemp where (cdLocalContabil is null or cdLocalContabil = 0)"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                               glbPlataforma) <> ERRO_SUCESSO Then
            Exit Sub
        End If


        If locAtualizaLocalContabilAnterior = True Then
            ' With the flag True, rows whose place now differs from cdLocalContabilTemp and that
            ' have no cdLocalContabilDespesa yet get the current place copied there. This has to
            ' run before the next statement, which makes cdLocalContabilTemp equal to
            ' cdLocalContabil; in the opposite order the difference test would match no row.
            glbSQL = "Update " & locTabelaWorkFicha & " set cdLocalContabilDespesa = cdLocalContabil where (cdLocalContabilDespesa is null and cdLocalContabilTemp <> cdLocalContabil  )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                               glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            '델gs-2705 data 05/03/2021
            glbSQL = "Update " & locTabelaWorkFicha & " set cdLocalContabilTemp = cdLocalContabil where (cdLocalContabilTemp <> cdLocalContabil )"
            ' After this sync no row with both values non-null has cdLocalContabil different from
            ' cdLocalContabilTemp, so on this path the first rebalancing query further down, which
            ' selects exactly such rows, returns nothing.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                               glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If
            ' '델gs-2705 data 05/03/2021
        End If

        Dim locCategoriaAnterior As String = ""

        ' develop esta mudando o cdmatricula
        glbSQL = "SELECT W2.cdLocalContabil, W2.cdEventoRetencao, W2.cdTipoDespesaRetencao, W2.cdTipoDespesa, W2.cdverba, W2.cdMatricula, W2.sqContrato, W2.cdVinculoEmpregaticio, W2.cdReferenciaFuncionario "

        ' nrSequenciaIndicador is added to the driving select only for reference 'I'.
        If locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
            glbSQL = glbSQL & " ,  w2.nrSequenciaIndicador "
        End If

        glbSQL = glbSQL & "  FROM " & locTabelaWorkFicha & " W2 "
        ' Driving rows are the type-3 rows for which no row of the same cdMatricula and sqContrato
        ' carries their cdEventoRetencao as its cdVerba; each one feeds the fifteen lookups of the
        ' loop below.
        glbSQL = glbSQL & "  Where W2.cdTipoDespesa = 3"

        glbSQL = glbSQL & "  AND NOT EXISTS (SELECT cdVerba FROM " & locTabelaWorkFicha & " W1"
        glbSQL = glbSQL & "              WHERE W1.cdVerba = W2.CDEVENTORETENCAO"
        glbSQL = glbSQL & "              and w1.cdMatricula = w2.cdmatricula"
        glbSQL = glbSQL & "              and w1.sqcontrato  = w2.sqcontrato )"


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                         glbPlataforma, snpWork) <> ERRO_SUCESSO Then Exit Sub
        ' Each pass updates only rows with the driving row's cdTipoDespesa, cdVerba, cdMatricula
        ' and sqContrato, and every statement requires the target column to be NULL or 0. The
        ' order therefore sets priority: the first lookup that returns a value fills the column
        ' and later lookups for that column skip it, while a lookup that finds nothing writes NULL
        ' and leaves the column open for the next one.
        While snpWork.EOF = False
            PMsg.Text = "Inf. de Lançamento Atualiza Verba de Retenção"
            PMsg.Refresh
            VB6Methods.DoEvents6()

            ' CampoNivel5 is tried first against the level-5 ICLotacao entry of the row's own
            ' place, keyed by the retention event as cdverba, the retention type as cdTpRegistro,
            ' the employee reference cdReferenciaFuncionario and cdTipoIntegracao 1. DISTINCT
            ' collapses several entries carrying the same cdCodigoContabil into one value.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel5 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = " & snpWork!cdLocalContabil
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 5 "
            glbSQL = glbSQL & " and icl.cdreferencia = " & snpWork!cdReferenciaFuncionario

            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "


            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel5  is null or CampoNivel5  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            ' Same lookup with cdreferencia 0; it reaches only rows that the reference-specific
            ' statement left NULL or 0.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel5 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = " & snpWork!cdLocalContabil
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao
            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 5 "

            glbSQL = glbSQL & " and icl.cdreferencia = 0"

            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel5  is null or CampoNivel5  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            ' CampoNivel15 comes from level 6 and, unlike the first CampoNivel5 lookups, from
            ' entries with cdLocalContabil 0, so the row's own place plays no part; the employee
            ' reference is tried before reference 0.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel15 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            '델gs-5768: Produto: Orçamento Contábil - Atualizada as Despesas Informadas da Verba de Retenção sem o LC zerado.
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 6 "
            glbSQL = glbSQL & " and icl.cdreferencia = " & snpWork!cdReferenciaFuncionario
            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel15  is null or CampoNivel15  = 0 )"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel15 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao
            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 6 "

            glbSQL = glbSQL & " and icl.cdreferencia = 0"

            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel15  is null or CampoNivel15  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            ' CampoNivel8, CampoNivel9 and CampoNivel14 follow the same pattern with levels 8, 9
            ' and 14: place 0 in every case, the employee reference first and reference 0 as the
            ' second attempt.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel8 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            '델gs-5768: Produto: Orçamento Contábil - Atualizada as Despesas Informadas da Verba de Retenção sem o LC zerado.
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 8 "
            glbSQL = glbSQL & " and icl.cdreferencia = " & snpWork!cdReferenciaFuncionario
            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel8  is null or CampoNivel8  = 0 )"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                       glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If


            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel8 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            '델gs-5768: Produto: Orçamento Contábil - Atualizada as Despesas Informadas da Verba de Retenção sem o LC zerado.
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 8 "

            glbSQL = glbSQL & " and icl.cdreferencia = 0"

            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel8  is null or CampoNivel8  = 0 )"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                       glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel9 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            '델gs-5768: Produto: Orçamento Contábil - Atualizada as Despesas Informadas da Verba de Retenção sem o LC zerado.
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 9 "
            glbSQL = glbSQL & " and icl.cdreferencia = " & snpWork!cdReferenciaFuncionario
            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel9  is null or CampoNivel9 = 0 )"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                       glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel9 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            '델gs-5768: Produto: Orçamento Contábil - Atualizada as Despesas Informadas da Verba de Retenção sem o LC zerado.
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 9 "

            glbSQL = glbSQL & " and icl.cdreferencia = 0"

            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel9  is null or CampoNivel9 = 0 )"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                       glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel14 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            '델gs-5768: Produto: Orçamento Contábil - Atualizada as Despesas Informadas da Verba de Retenção sem o LC zerado.
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 14 "
            glbSQL = glbSQL & " and icl.cdreferencia = " & snpWork!cdReferenciaFuncionario
            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel14  is null or CampoNivel14  = 0 )"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                       glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            glbSQL = "UPDATE  " & locTabelaWorkFicha & " set CampoNivel14 = "
            glbSQL = glbSQL & "           (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "              Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "              AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            '델gs-5768: Produto: Orçamento Contábil - Atualizada as Despesas Informadas da Verba de Retenção sem o LC zerado.
            glbSQL = glbSQL & "              AND CDLOCALCONTABIL = 0"
            glbSQL = glbSQL & "              and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "              and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao

            glbSQL = glbSQL & "              and cdNivelEstruturaLancamento = 14 "

            glbSQL = glbSQL & " and icl.cdreferencia = 0"

            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "  and (CampoNivel14  is null or CampoNivel14  = 0 )"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                       glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            ' Organogram fallback for CampoNivel5: the cdDespesa of an ICLotacaoOrganograma entry
            ' of the configured organogram and the row's place, joined to an ICEvento entry of the
            ' same month for the retention event and employee reference whose cdcategoriaEconomica
            ' equals the last 12 characters of CDLOTACAO. It reaches only rows that the ICLotacao
            ' lookups above left empty.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " SET CampoNivel5 =  "
            glbSQL = glbSQL & " ( SELECT ICL.cdDespesa "
            glbSQL = glbSQL & "     FROM ICLotacaoOrganograma ICL, ICEvento ICE"
            glbSQL = glbSQL & "     Where ICL.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
            glbSQL = glbSQL & "     AND ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "     AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "     AND CDLOCALCONTABIL = " & snpWork!cdLocalContabil

            glbSQL = glbSQL & "     and ice.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "     AND ice.nrMesExercicio = " & CStr(locMesExercicio)

            glbSQL = glbSQL & "     AND ice.CDEVENTO = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "     and ice.cdreferencia = " & snpWork!cdReferenciaFuncionario
            glbSQL = glbSQL & "     AND RIGHT(CDLOTACAO,12) = ice.cdcategoriaEconomica  )"

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel5  is null or CampoNivel5  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            ' Second CampoNivel15 attempt, now with the row's own place instead of place 0;
            ' reached only where the place-0 level-6 lookups found nothing.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " SET CampoNivel15 =  "
            glbSQL = glbSQL & " (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "   Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "     AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "     AND CDLOCALCONTABIL = " & snpWork!cdLocalContabil
            glbSQL = glbSQL & "     and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "     and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao
            glbSQL = glbSQL & "     and cdNivelEstruturaLancamento = 6 "
            glbSQL = glbSQL & " and icl.cdreferencia = " & snpWork!cdReferenciaFuncionario
            glbSQL = glbSQL & "              and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel15  is null or CampoNivel15  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            ' Organogram lookup again, now with ICEvento reference 0.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " SET CampoNivel5 =  "
            glbSQL = glbSQL & " ( SELECT ICL.cdDespesa "

            glbSQL = glbSQL & "     FROM ICLotacaoOrganograma ICL, ICEvento ICE"
            glbSQL = glbSQL & "     Where ICL.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
            glbSQL = glbSQL & "     AND ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "     AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "     AND CDLOCALCONTABIL = " & snpWork!cdLocalContabil
            glbSQL = glbSQL & "     and ice.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "     AND ice.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "     AND ice.CDEVENTO = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "     and ice.cdreferencia = 0"
            glbSQL = glbSQL & "     AND RIGHT(CDLOTACAO,12) = ice.cdcategoriaEconomica  )"

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "     and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "     and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "     and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "     and (CampoNivel5  is null or CampoNivel5  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            glbSQL = "UPDATE  " & locTabelaWorkFicha & " SET CampoNivel15 =  "
            glbSQL = glbSQL & "  (SELECT DISTINCT  cdCodigoContabil  from ICLotacao icl"
            glbSQL = glbSQL & "    Where ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "      AND ICL.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "      AND CDLOCALCONTABIL = " & snpWork!cdLocalContabil
            glbSQL = glbSQL & "      and cdverba = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & "      and cdTpRegistro = " & snpWork!cdTipoDespesaRetencao
            glbSQL = glbSQL & "      and cdNivelEstruturaLancamento = 6 "
            glbSQL = glbSQL & "      and icl.cdreferencia = 0"
            glbSQL = glbSQL & "      and cdTipoIntegracao = 1) "

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "  and (CampoNivel15  is null or CampoNivel15  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            ' Last CampoNivel5 attempt: organogram entries with place 0 and the employee
            ' reference. A row still empty after it keeps NULL or 0 for the later level loop.
            glbSQL = "UPDATE  " & locTabelaWorkFicha & " SET CampoNivel5 =  "
            glbSQL = glbSQL & " ( SELECT ICL.cdDespesa "

            glbSQL = glbSQL & "     FROM ICLotacaoOrganograma ICL, ICEvento ICE"
            glbSQL = glbSQL & "     Where ICL.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
            glbSQL = glbSQL & "     AND ICL.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "     AND ICL.nrMesExercicio = " & CStr(locMesExercicio)

            glbSQL = glbSQL & "     AND CDLOCALCONTABIL = 0"

            glbSQL = glbSQL & "     and ice.nrAnoExercicio = " & CStr(locAnoExercicio)
            glbSQL = glbSQL & "     AND ice.nrMesExercicio = " & CStr(locMesExercicio)
            glbSQL = glbSQL & "     AND ice.CDEVENTO = " & snpWork!cdEventoRetencao
            glbSQL = glbSQL & " and ice.cdreferencia = " & snpWork!cdReferenciaFuncionario
            glbSQL = glbSQL & "     AND RIGHT(CDLOTACAO,12) = ice.cdcategoriaEconomica  )"

            glbSQL = glbSQL & "  WHERE CDTIPODESPESA = " & snpWork!cdTipoDespesa
            glbSQL = glbSQL & "  and  cdVerba  = " & snpWork!cdverba
            glbSQL = glbSQL & "  and cdMatricula = " & snpWork!cdMatricula
            glbSQL = glbSQL & "  and sqcontrato  = " & snpWork!Sqcontrato
            glbSQL = glbSQL & "   and (CampoNivel5  is null or CampoNivel5  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

            snpWork.MoveNext()
        End While

        ' Closed before snpWork is reopened for the category query further down.
        snpWork.Close()

        ' The type setting decides the fate of cdLocalContabilTemp: when
        ' inAjustaLiquidoLocalDespesaInformada is False the column is dropped and no amount is
        ' moved; otherwise it is kept and drives the two rebalancing passes. Nothing later in this
        ' method reads cdLocalContabilTemp on the False path.
        If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean = False Then

            glbSQL = "Alter Table " & locTabelaWorkFicha & " drop column cdLocalContabilTemp"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                                 glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If

        Else

            ' Gives every NULL cdCategoriaRetencao the text '0' before the inserts below, whose
            ' iif measures len(cdCategoriaRetencao) and would otherwise get NULL instead of a
            ' length.
            glbSQL = "Update " & locTabelaWorkFicha & " set cdCategoriaRetencao = '0' where (cdCategoriaRetencao is null )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                                 glbPlataforma) <> ERRO_SUCESSO Then
                Exit Sub
            End If


            ' The first rebalancing pass is driven by rows whose place differs from
            ' cdLocalContabilTemp, with cdverba below 1000 and cdTipoDespesa 1, 3 or 4, ordered by
            ' cdMatricula, sqContrato, place and type.
            glbSQL = " Select cdlocalcontabil , cdlocalcontabiltemp, cdMatricula ,sqContrato  ,dtCompetencia   ,tpCalculo   ,sqHabilitacao   ,"
            glbSQL = glbSQL & " cdVerba , inRetificacao   , dtPagamento , vlComplemento   , vlBaseCalculo   ,vlIntegral  ,vlMensal    ,"
            glbSQL = glbSQL & " qtIntegral  ,qtMensal    ,inGerado    ,vlAuxiliar  ,qtHorasIntegral ,qtHorasMensal   ,InHabilitadoMovto   ,vlMedia ,"
            glbSQL = glbSQL & "  cdVinculoEmpregaticio, cdCategoriaEconomica    , cdTipoDespesa   , cdLocal , cdEventoRetencao    ,cdCategoriaRetencao ,"
            glbSQL = glbSQL & " cdLocalContabilDespesa  ,  "

            ' The indicator column is named only when locCdIndicadorContabil has an upper bound
            ' above 0; the same test guards every later column list and select list, so both sides
            ' of each INSERT stay aligned.
            If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
                glbSQL = glbSQL & " nrSequenciaIndicador, "
            End If

            glbSQL = glbSQL & " cdVerbaRetencao , cdTipoDespesaRetencao   , CampoNivel1 , "

            glbSQL = glbSQL & " CampoNivel2 ,CampoNivel3 ,CampoNivel4 ,CampoNivel5 ,CampoNivel6 ,CampoNivel7 ,CampoNivel8 ,CampoNivel9 ,CampoNivel10    ,"
            glbSQL = glbSQL & " CampoNivel11    ,CampoNivel12    ,CampoNivel13    ,CampoNivel14    ,CampoNivel15    ,CampoNivel16    ,CampoNivel17    ,"
            glbSQL = glbSQL & " CampoNivel18    ,CampoNivel19    ,CampoNivel20    ,CampoNivel21   "

            glbSQL = glbSQL & "  From " & locTabelaWorkFicha & " W "

            glbSQL = glbSQL & " Where W.cdLocalContabil <> W.cdlocalcontabiltemp"


            '델GS-6255:Produto: Orçamento Contábil - Adicionada condição para não pegar as verbas de retenção, pois já foram tratadas
            glbSQL = glbSQL & " AND W.cdverba < 1000 "

            glbSQL = glbSQL & " AND W.cdTipoDespesa in (1, 3, 4) "

            glbSQL = glbSQL & " ORDER BY CDMATRICULA, SQCONTRATO, CDLOCALCONTABIL, cdtipoDespesa "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly,
                    glbPlataforma, locsnpWorkMatriculas) <> ERRO_SUCESSO Then Exit Sub

            ' Collects the cdMatricula, sqContrato, place and cdLocalContabilTemp combinations
            ' whose type-6 row was handled in the first pass; after both passes each collected
            ' entry drives the net-amount updates at the end of this branch.
            Dim locContainerLiquidosEmpresa As clsContainer
            locContainerLiquidosEmpresa = New clsContainer
            locContainerLiquidosEmpresa.AddField("cdMatricula", enuContainerDataType.Integer)
            locContainerLiquidosEmpresa.AddField("sqContrato", enuContainerDataType.Integer)
            locContainerLiquidosEmpresa.AddField("cdLocalContabil", enuContainerDataType.Integer)
            locContainerLiquidosEmpresa.AddField("cdLocalContabilTemp", enuContainerDataType.Integer)
            locContainerLiquidosEmpresa.AddField("cdUnidadeGestora", enuContainerDataType.Integer)
            locContainerLiquidosEmpresa.AddField("inAjustadoLiquido", enuContainerDataType.Logico)
            locContainerLiquidosEmpresa.AddField("inSomenteUmaUG", enuContainerDataType.Logico)

            While locsnpWorkMatriculas.EOF = False

                ' The progress counter starts at 1 because AbsolutePosition is zero-based: the
                ' fifth of ten rows shows 5 before RecordCount 10.
                PMsg.Text = "Inf. de Lançamento - Líquidos Despesas Informadas " & CStr(locsnpWorkMatriculas.AbsolutePosition + 1) & " de " & CStr(locsnpWorkMatriculas.RecordCount)
                PMsg.Refresh
                VB6Methods.DoEvents6()

                '정'CONSULTA TEM QUE SER OS > QUE FICHA

                Dim loccdCategoriaRetencao As String = "0"

                ' Looks for a type-6 row of the same contract placed in neither the driving row's
                ' place nor its cdLocalContabilTemp. Sorting cdCategoriaRetencao descending as
                ' text puts the highest code first, and only that first row is read.
                glbSQL = "select * from " & locTabelaWorkFicha
                glbSQL = glbSQL & " where "
                glbSQL = glbSQL & " cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato
                glbSQL = glbSQL & " AND cdLocalContabil <> " & locsnpWorkMatriculas!cdLocalContabilTemp
                glbSQL = glbSQL & " AND cdLocalContabil <> " & locsnpWorkMatriculas!cdLocalContabil
                '델GS-5379:Produto: Orçamento Contábil - Adicionada condição para não inserir LC não existente
                glbSQL = glbSQL & " AND cdTipoDespesa = 6 "
                glbSQL = glbSQL & " Order by cdCategoriaRetencao DESC "

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                        glbPlataforma, locsnpWork) <> ERRO_SUCESSO Then Exit Sub

                ' Without such a row the derived category stays '0'. A code made only of one to
                ' six zeros gets one more zero, so '000' becomes '0000'; any other code is used
                ' unchanged.
                If locsnpWork.EOF = False Then
                    If locsnpWork!cdCategoriaRetencao = "0" Or locsnpWork!cdCategoriaRetencao = "00" Or locsnpWork!cdCategoriaRetencao = "000" Or locsnpWork!cdCategoriaRetencao = "0000" Or locsnpWork!cdCategoriaRetencao = "00000" Or locsnpWork!cdCategoriaRetencao = "000000" Then
                        loccdCategoriaRetencao = locsnpWork!cdCategoriaRetencao & "0"
                    Else
                        loccdCategoriaRetencao = locsnpWork!cdCategoriaRetencao
                    End If
                End If

                ' The type-6 verba is chosen once: when loccdVerbaVencimentoLiquido is 3239 it is
                ' taken from any type-6 row in the table, otherwise loccdVerbaVencimentoLiquido
                ' itself is used. A positive result is then written into cdVerba of every type-6
                ' row in the whole table, not only this contract's, so later lookups by cdVerba
                ' equal to loccdVerbaAux find all of them.
                If loccdVerbaAux = 0 Then
                    '    '델gs-4433: Produto: Orçamento Contábil - Só relança a verba de transferência entre LCs de orçamento
                    If loccdVerbaVencimentoLiquido = 3239 Then
                        '델gs-6023: Produto: Orçamento Contábil - Pega verba 6999 para transferência de líquidos*)
                        glbSQL = "select top 1 cdVerba from " & locTabelaWorkFicha
                        glbSQL = glbSQL & " where "
                        glbSQL = glbSQL & " cdTipoDespesa = 6 "
                        '델gs-6023: Produto: Orçamento Contábil - Pega verba 6999 para transferência de líquidos*)
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                             glbPlataforma, locsnpWork) <> ERRO_SUCESSO Then Exit Sub
                        If locsnpWork.EOF = False Then
                            loccdVerbaAux = locsnpWork!cdverba
                        End If
                    Else
                        loccdVerbaAux = loccdVerbaVencimentoLiquido
                    End If
                    '델gs-4433: Produto: Orçamento Contábil - Só relança a verba de transferência entre LCs de orçamento

                    If loccdVerbaAux > 0 Then
                        glbSQL = "update " & locTabelaWorkFicha
                        glbSQL = glbSQL & " set cdVerba = " & loccdVerbaAux
                        glbSQL = glbSQL & " where "
                        glbSQL = glbSQL & " cdTipoDespesa = 6 "

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                             glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

                    End If
                End If

                ' Clones one source row of the driving key into a new type-6 row with the verba
                ' replaced by loccdVerbaAux, inRetificacao 'B', vlIntegral and vlMensal 0,
                ' cdCategoriaEconomica 0 and CampoNivel5 NULL, while the place,
                ' cdLocalContabilTemp and the other CampoNivel values are copied. The NOT EXISTS
                ' guard skips the insert when that place, matricula and contract already hold a
                ' row with loccdVerbaAux, so several driving rows of one key add at most one row.
                If loccdVerbaAux > 0 Then
                    glbSQL = "INSERT INTO " & locTabelaWorkFicha
                    glbSQL = glbSQL & " (cdMatricula ,sqContrato  ,dtCompetencia   ,tpCalculo   ,sqHabilitacao   ,cdVerba ,inRetificacao   ,dtPagamento ,vlComplemento   ,vlBaseCalculo   , vlintegral, vlmensal ,qtIntegral  ,qtMensal    ,inGerado    ,vlAuxiliar  ,qtHorasIntegral ,qtHorasMensal   ,InHabilitadoMovto   ,vlMedia ,CDVINCULOEMPREGATICIO   ,CDCATEGORIAECONOMICA    ,CDTIPODESPESA   ,CDLOCAL ,CDEVENTORETENCAO    ,cdCategoriaRetencao ,cdLocalContabil ,cdLocalContabilDespesa  ,"
                    If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
                        glbSQL = glbSQL & " nrSequenciaIndicador    ,"
                    End If
                    glbSQL = glbSQL & " cdVerbaRetencao ,cdTipoDespesaRetencao   ,CampoNivel1 ,CampoNivel2 ,CampoNivel3 ,CampoNivel4 ,CampoNivel5 ,CampoNivel6 ,CampoNivel7 ,CampoNivel8 ,CampoNivel9 ,CampoNivel10    ,CampoNivel11    ,CampoNivel12    ,CampoNivel13    ,CampoNivel14    ,CampoNivel15    ,CampoNivel16    ,CampoNivel17    ,CampoNivel18    ,CampoNivel19    ,CampoNivel20    ,CampoNivel21    ,cdLocalContabilTemp)"

                    glbSQL = glbSQL & " SELECT TOP 1 cdMatricula ,sqContrato  ,dtCompetencia   ,tpCalculo   ,sqHabilitacao   , " & loccdVerbaAux & " as cdverba,"
                    glbSQL = glbSQL & " 'B' as inRetificacao  ,"                                                                                                                                                        'inRetificacao   '델gs-5359 data 26/01/2021 Mudou de D para B
                    '델gs-5359 start
                    glbSQL = glbSQL & " dtPagamento ,vlComplemento   ,vlBaseCalculo   ,0, 0,qtIntegral  ,qtMensal    ,inGerado    ,vlAuxiliar  ,qtHorasIntegral ,qtHorasMensal   ,InHabilitadoMovto   ,vlMedia ,"
                    '델gs-5359 end
                    glbSQL = glbSQL & " iif (  ( SELECT count(*) FROM ICEVENTO Where nranoexercicio = Year(" & locTabelaWorkFicha & ".DtCompetencia)"
                    ' cdVinculoEmpregaticio is kept only if ICEVENTO has at least one entry for
                    ' loccdVerbaAux in the row's competence year and month with that reference;
                    ' otherwise 0 is stored.
                    glbSQL = glbSQL & "       and nrmesexercicio = month(" & locTabelaWorkFicha & ".dtcompetencia)"

                    glbSQL = glbSQL & "       AND CDEVENTO = " & loccdVerbaAux & " and cdReferencia = " & locTabelaWorkFicha & ".cdvinculoEmpregaticio ) >= 1, CDVINCULOEMPREGATICIO, 0 ) as cdVinculoEmpregaticio , "
                    glbSQL = glbSQL & " 0, 6, cdlocal, CDEVENTORETENCAO, "
                    ' Category rule: when the source code is shorter than 12 characters and the
                    ' derived code is not empty, the derived code followed by a 0 is stored, so a
                    ' derived '0000' becomes '00000'. A source code of 12 or more characters is
                    ' kept as it is.
                    glbSQL = glbSQL & " iif(len(cdCategoriaRetencao) < 12 and len('" & loccdCategoriaRetencao & "') > 0  , '" & loccdCategoriaRetencao & "0' , cdCategoriaRetencao ) ,"        'GS-1612 Para retenção, tem que considerar condição de crédito e buscar na verba pelo código do evento e condição de crédito. Adicionar 0-rubrica')



                    glbSQL = glbSQL & " cdLocalContabil ,cdLocalContabilDespesa  ,"

                    ' nrSequenciaIndicador is taken from ICEvento when an entry exists for
                    ' loccdVerbaAux, the competence month and the source indicator; without one
                    ' this form yields NULL, whereas the checking query below wraps the same
                    ' lookup in COALESCE to 0.
                    If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
                        glbSQL = glbSQL & " (Select cdreferencia from icevento"
                        glbSQL = glbSQL & " Where nranoexercicio = Year(" & locTabelaWorkFicha & ".DtCompetencia)"
                        glbSQL = glbSQL & " and nrmesexercicio = month(" & locTabelaWorkFicha & ".dtcompetencia)"
                        glbSQL = glbSQL & " AND cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                        glbSQL = glbSQL & " and cdevento = " & loccdVerbaAux & " ) as nrSequenciaIndicador,"
                    End If

                    glbSQL = glbSQL & " cdVerbaRetencao ,cdTipoDespesaRetencao   ,CampoNivel1 ,CampoNivel2 ,CampoNivel3 ,CampoNivel4 ,NULL ,CampoNivel6 ,CampoNivel7 ,CampoNivel8 ,CampoNivel9 ,CampoNivel10    ,CampoNivel11    ,CampoNivel12    ,CampoNivel13    ,CampoNivel14    ,CampoNivel15    ,CampoNivel16    ,CampoNivel17    ,CampoNivel18    ,CampoNivel19    ,CampoNivel20    ,CampoNivel21    ,cdLocalContabilTemp "

                    glbSQL = glbSQL & " FROM " & locTabelaWorkFicha
                    glbSQL = glbSQL & " where cdLocalContabil = " & locsnpWorkMatriculas!cdLocalContabil
                    glbSQL = glbSQL & " and cdVerba =  " & locsnpWorkMatriculas!cdverba
                    glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                    glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato

                    glbSQL = glbSQL & " and NOT EXISTS ( select * from " & locTabelaWorkFicha

                    glbSQL = glbSQL & " where cdLocalContabil =" & locsnpWorkMatriculas!cdLocalContabil
                    glbSQL = glbSQL & " and cdVerba =  " & CStr(loccdVerbaAux)
                    glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                    glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato

                    glbSQL = glbSQL & " ) "


                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                            glbPlataforma) <> ERRO_SUCESSO Then Exit Sub


                    ' With no indicators and reference 'V', the key is recorded straight after the
                    ' insert, whether or not the insert added a row. Otherwise the source query is
                    ' run again on its own and the key is recorded only when that query returns a
                    ' row.
                    If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) = 0 And locContainerICTipo.FieldByName("inReferencia").Value = "V" Then

                        locContainerLiquidosEmpresa.Insert()

                        locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger = locsnpWorkMatriculas!cdMatricula

                        locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger = locsnpWorkMatriculas!Sqcontrato

                        locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger = locsnpWorkMatriculas!cdLocalContabil

                        locContainerLiquidosEmpresa.FieldByName("cdLocalContabilTemp").AsInteger = locsnpWorkMatriculas!cdLocalContabilTemp
                    Else

                        ' Repeats the insert's source query as a plain SELECT, with COALESCE
                        ' turning a missing indicator entry into 0.
                        glbSQL = " SELECT TOP 1 cdMatricula ,sqContrato  ,dtCompetencia   ,tpCalculo   ,sqHabilitacao   , " & loccdVerbaAux & " as cdverba,"
                        glbSQL = glbSQL & " 'B' as inRetificacao  ,"                                                                                                                                                        'inRetificacao   '델gs-5359 data 26/01/2021 Mudou de D para B
                        '델gs-5359 start
                        glbSQL = glbSQL & " dtPagamento ,vlComplemento   ,vlBaseCalculo   ,0, 0,qtIntegral  ,qtMensal    ,inGerado    ,vlAuxiliar  ,qtHorasIntegral ,qtHorasMensal   ,InHabilitadoMovto   ,vlMedia ,"
                        '델gs-5359 end

                        glbSQL = glbSQL & " iif (  ( SELECT count(*) FROM ICEVENTO Where nranoexercicio = Year(" & locTabelaWorkFicha & ".DtCompetencia)"
                        glbSQL = glbSQL & "       and nrmesexercicio = month(" & locTabelaWorkFicha & ".dtcompetencia)"
                        glbSQL = glbSQL & "       AND CDEVENTO = " & loccdVerbaAux & " and cdReferencia = " & locTabelaWorkFicha & ".cdvinculoEmpregaticio ) >= 1, CDVINCULOEMPREGATICIO, 0 ) as cdVinculoEmpregaticio , "
                        glbSQL = glbSQL & " 0, 6, cdlocal, CDEVENTORETENCAO, "
                        glbSQL = glbSQL & " iif(len(cdCategoriaRetencao) < 12 and len('" & loccdCategoriaRetencao & "') > 0  , '" & loccdCategoriaRetencao & "0' , cdCategoriaRetencao ) ,"        'GS-1612 Para retenção, tem que considerar condição de crédito e buscar na verba pelo código do evento e condição de crédito. Adicionar 0-rubrica')
                        glbSQL = glbSQL & " cdLocalContabil ,cdLocalContabilDespesa  ,"

                        If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
                            glbSQL = glbSQL & " COALESCE( (Select cdreferencia from icevento"
                            glbSQL = glbSQL & " Where nranoexercicio = Year(" & locTabelaWorkFicha & ".DtCompetencia)"
                            glbSQL = glbSQL & " and nrmesexercicio = month(" & locTabelaWorkFicha & ".dtcompetencia)"
                            glbSQL = glbSQL & " AND cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                            glbSQL = glbSQL & " and cdevento = " & loccdVerbaAux & " ),0) as nrSequenciaIndicador,"
                        End If

                        glbSQL = glbSQL & " cdVerbaRetencao ,cdTipoDespesaRetencao   ,CampoNivel1 ,CampoNivel2 ,CampoNivel3 ,CampoNivel4 ,NULL ,CampoNivel6 ,CampoNivel7 ,CampoNivel8 ,CampoNivel9 ,CampoNivel10    ,CampoNivel11    ,CampoNivel12    ,CampoNivel13    ,CampoNivel14    ,CampoNivel15    ,CampoNivel16    ,CampoNivel17    ,CampoNivel18    ,CampoNivel19    ,CampoNivel20    ,CampoNivel21    ,cdLocalContabilTemp "

                        glbSQL = glbSQL & " FROM " & locTabelaWorkFicha
                        glbSQL = glbSQL & " where cdLocalContabil = " & locsnpWorkMatriculas!cdLocalContabil
                        glbSQL = glbSQL & " and cdVerba =  " & locsnpWorkMatriculas!cdverba
                        glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato

                        glbSQL = glbSQL & " and NOT EXISTS ( select * from " & locTabelaWorkFicha

                        glbSQL = glbSQL & " where cdLocalContabil =" & locsnpWorkMatriculas!cdLocalContabil
                        glbSQL = glbSQL & " and cdVerba =  " & CStr(loccdVerbaAux)
                        glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato

                        glbSQL = glbSQL & " ) "

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                                glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

                        If glbSnapShot.EOF = False Then

                            locContainerLiquidosEmpresa.Insert()

                            locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger = locsnpWorkMatriculas!cdMatricula

                            locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger = locsnpWorkMatriculas!Sqcontrato

                            locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger = locsnpWorkMatriculas!cdLocalContabil

                            locContainerLiquidosEmpresa.FieldByName("cdLocalContabilTemp").AsInteger = locsnpWorkMatriculas!cdLocalContabilTemp


                        End If

                        glbSnapShot.Close()
                    End If

                End If

                locsnpWorkMatriculas.MoveNext()

            End While

            locsnpWorkMatriculas.Close()

            ' The second pass handles the other side of a retention link: W is a row that kept its
            ' place, and W2 is the row of the contract named by W's cdmatricularetencao and
            ' sqcontratoretencao whose cdverba is W's cdVerbaRetencao and whose own place moved to
            ' a value different from W's. CDLOCALCONTABILRET carries W2's new place so that W's
            ' amounts can be moved there.
            glbSQL = " Select W.cdlocalcontabil , W.cdlocalcontabiltemp, W2.CDLOCALCONTABIL AS CDLOCALCONTABILRET, W.cdMatricula , W.sqContrato  , W.dtCompetencia   , W.tpCalculo   , W.sqHabilitacao   ,"
            glbSQL = glbSQL & " W.cdVerba , W.inRetificacao   , W.dtPagamento , W.vlComplemento   , W.vlBaseCalculo   , W.vlIntegral  ,W.vlMensal    ,"
            glbSQL = glbSQL & " W.qtIntegral  ,W.qtMensal    ,W.inGerado    ,W.vlAuxiliar  , W.qtHorasIntegral , W.qtHorasMensal   ,W.InHabilitadoMovto   ,W.vlMedia ,"
            glbSQL = glbSQL & "  W.cdVinculoEmpregaticio, W.cdCategoriaEconomica    , W.cdTipoDespesa   , W.cdLocal , W.cdEventoRetencao    ,W.cdCategoriaRetencao ,"
            glbSQL = glbSQL & " W.cdLocalContabilDespesa  ,  "

            If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
                glbSQL = glbSQL & " W.nrSequenciaIndicador, "
            End If

            glbSQL = glbSQL & " W.cdVerbaRetencao , W.cdTipoDespesaRetencao   , W.CampoNivel1 , "

            glbSQL = glbSQL & " W.CampoNivel2 , W.CampoNivel3 ,W.CampoNivel4 ,W.CampoNivel5 ,W.CampoNivel6 ,W.CampoNivel7 ,W.CampoNivel8 ,W.CampoNivel9 ,W.CampoNivel10    ,"
            glbSQL = glbSQL & " W.CampoNivel11    ,W.CampoNivel12    ,W.CampoNivel13    ,W.CampoNivel14    ,W.CampoNivel15    ,W.CampoNivel16    ,W.CampoNivel17    ,"
            glbSQL = glbSQL & " W.CampoNivel18    ,W.CampoNivel19    ,W.CampoNivel20    ,W.CampoNivel21   "

            glbSQL = glbSQL & "  From " & locTabelaWorkFicha & " W "
            glbSQL = glbSQL & " inner join " & locTabelaWorkFicha & "  w2 on (w.cdmatricularetencao= w2.CDMATRICULA and w.sqcontratoretencao = w2.SQCONTRATO )"

            glbSQL = glbSQL & " WHERE  W.cdLocalContabil = W.cdlocalcontabiltemp        AND"
            glbSQL = glbSQL & " W.cdLocalContabil <> W2.cdlocalcontabil         and"
            glbSQL = glbSQL & "    W2.cdLocalContabil <> W2.cdlocalcontabiltemp        AND"


            glbSQL = glbSQL & "        W.cdverba < 1000"
            glbSQL = glbSQL & "       and w.cdVerbaRetencao = w2.cdverba"

            glbSQL = glbSQL & "        AND W.cdTipoDespesa IN ( 1, 3, 4 )"


            glbSQL = glbSQL & " ORDER BY W.CDMATRICULA, W.SQCONTRATO, W.CDLOCALCONTABIL, W.cdtipoDespesa "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly,
                    glbPlataforma, locsnpWorkMatriculas) <> ERRO_SUCESSO Then Exit Sub

            While locsnpWorkMatriculas.EOF = False

                PMsg.Text = "Inf. de Lançamento - Líquidos Despesas Informadas " & CStr(locsnpWorkMatriculas.AbsolutePosition + 1) & " de " & CStr(locsnpWorkMatriculas.RecordCount)
                PMsg.Refresh
                VB6Methods.DoEvents6()

                '정'CONSULTA TEM QUE SER OS > QUE FICHA


                Dim loccdCategoriaRetencao As String = "0"

                ' Same type-6 category lookup as in the first pass, here excluding only the
                ' retention place.
                glbSQL = "select * from " & locTabelaWorkFicha
                glbSQL = glbSQL & " where "
                glbSQL = glbSQL & " cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato
                glbSQL = glbSQL & " AND cdLocalContabil <> " & locsnpWorkMatriculas!cdlocalContabilRet
                glbSQL = glbSQL & " AND cdLocalContabil <> " & locsnpWorkMatriculas!cdlocalContabilRet
                '델GS-5379:Produto: Orçamento Contábil - Adicionada condição para não inserir LC não existente
                glbSQL = glbSQL & " AND cdTipoDespesa = 6 "
                glbSQL = glbSQL & " Order by cdCategoriaRetencao DESC "

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                        glbPlataforma, locsnpWork) <> ERRO_SUCESSO Then Exit Sub

                If locsnpWork.EOF = False Then
                    If locsnpWork!cdCategoriaRetencao = "0" Or locsnpWork!cdCategoriaRetencao = "00" Or locsnpWork!cdCategoriaRetencao = "000" Or locsnpWork!cdCategoriaRetencao = "0000" Or locsnpWork!cdCategoriaRetencao = "00000" Or locsnpWork!cdCategoriaRetencao = "000000" Then
                        loccdCategoriaRetencao = locsnpWork!cdCategoriaRetencao & "0"
                    Else
                        loccdCategoriaRetencao = locsnpWork!cdCategoriaRetencao
                    End If
                End If

                ' Runs only if the first pass never found a type-6 verba; otherwise the value
                ' chosen there is reused unchanged.
                If loccdVerbaAux = 0 Then
                    '    '델gs-4433: Produto: Orçamento Contábil - Só relança a verba de transferência entre LCs de orçamento
                    If loccdVerbaVencimentoLiquido = 3239 Then
                        '델gs-6023: Produto: Orçamento Contábil - Pega verba 6999 para transferência de líquidos*)
                        glbSQL = "select top 1 cdVerba from " & locTabelaWorkFicha
                        glbSQL = glbSQL & " where "
                        glbSQL = glbSQL & " cdTipoDespesa = 6 "
                        '델gs-6023: Produto: Orçamento Contábil - Pega verba 6999 para transferência de líquidos*)
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                             glbPlataforma, locsnpWork) <> ERRO_SUCESSO Then Exit Sub
                        If locsnpWork.EOF = False Then
                            loccdVerbaAux = locsnpWork!cdverba
                        End If
                    Else
                        loccdVerbaAux = loccdVerbaVencimentoLiquido
                    End If
                    '델gs-4433: Produto: Orçamento Contábil - Só relança a verba de transferência entre LCs de orçamento

                    If loccdVerbaAux > 0 Then
                        glbSQL = "update " & locTabelaWorkFicha
                        glbSQL = glbSQL & " set cdVerba = " & loccdVerbaAux
                        glbSQL = glbSQL & " where "
                        glbSQL = glbSQL & " cdTipoDespesa = 6 "

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                             glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

                    End If
                End If

                If loccdVerbaAux > 0 Then


                    ' Checks whether the retention place already holds a type-6 row with
                    ' loccdVerbaAux for this contract; the result decides between inserting one
                    ' and adjusting the one found.
                    glbSQL = " select * from " & locTabelaWorkFicha

                    glbSQL = glbSQL & " where cdLocalContabil =" & locsnpWorkMatriculas!cdlocalContabilRet
                    glbSQL = glbSQL & " and cdVerba =  " & CStr(loccdVerbaAux)
                    glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                    glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                            glbPlataforma, locsnpWork) <> ERRO_SUCESSO Then Exit Sub

                    If locsnpWork.EOF = True Then

                        ' No row yet: the type-6 row at the driving row's own place is cloned into
                        ' the retention place carrying the driving row's vlIntegral and vlMensal,
                        ' and the next update subtracts the same amounts from that source. If the
                        ' own place has no such row either, the insert adds nothing and the
                        ' subtraction matches no row.
                        glbSQL = "INSERT INTO " & locTabelaWorkFicha
                        glbSQL = glbSQL & " (cdMatricula ,sqContrato  ,dtCompetencia   ,tpCalculo   ,sqHabilitacao   ,cdVerba ,inRetificacao   ,dtPagamento ,vlComplemento   ,vlBaseCalculo   , vlintegral, vlmensal ,qtIntegral  ,qtMensal    ,inGerado    ,vlAuxiliar  ,qtHorasIntegral ,qtHorasMensal   ,InHabilitadoMovto   ,vlMedia ,CDVINCULOEMPREGATICIO   ,CDCATEGORIAECONOMICA    ,CDTIPODESPESA   ,CDLOCAL ,CDEVENTORETENCAO    ,cdCategoriaRetencao ,cdLocalContabil ,cdLocalContabilDespesa  ,"
                        If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
                            glbSQL = glbSQL & " nrSequenciaIndicador    ,"
                        End If
                        glbSQL = glbSQL & " cdVerbaRetencao ,cdTipoDespesaRetencao   ,CampoNivel1 ,CampoNivel2 ,CampoNivel3 ,CampoNivel4 ,CampoNivel5 ,CampoNivel6 ,CampoNivel7 ,CampoNivel8 ,CampoNivel9 ,CampoNivel10    ,CampoNivel11    ,CampoNivel12    ,CampoNivel13    ,CampoNivel14    ,CampoNivel15    ,CampoNivel16    ,CampoNivel17    ,CampoNivel18    ,CampoNivel19    ,CampoNivel20    ,CampoNivel21    ,cdLocalContabilTemp)"
                        glbSQL = glbSQL & " SELECT TOP 1 cdMatricula ,sqContrato  ,dtCompetencia   ,tpCalculo   ,sqHabilitacao   , " & loccdVerbaAux & " as cdverba,"
                        glbSQL = glbSQL & " 'B' as inRetificacao  ,"                                                                                                                                                        'inRetificacao   '델gs-5359 data 26/01/2021 Mudou de D para B
                        glbSQL = glbSQL & " dtPagamento ,vlComplemento   ,vlBaseCalculo   ,"

                        ' The amounts go in as literals through supConverteNumeroFormatoAmericano
                        ' because they come from the driving row, not from the cloned source row.
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlIntegral) & " as vlIntegral, "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlMensal) & " as vlMensal, "

                        glbSQL = glbSQL & " qtIntegral  ,qtMensal    ,inGerado    ,vlAuxiliar  ,qtHorasIntegral ,qtHorasMensal   ,InHabilitadoMovto   ,vlMedia ,"
                        glbSQL = glbSQL & " iif (  ( SELECT count(*) FROM ICEVENTO Where nranoexercicio = Year(" & locTabelaWorkFicha & ".DtCompetencia)"
                        glbSQL = glbSQL & "       and nrmesexercicio = month(" & locTabelaWorkFicha & ".dtcompetencia)"
                        glbSQL = glbSQL & "       AND CDEVENTO = " & loccdVerbaAux & " and cdReferencia = " & locTabelaWorkFicha & ".cdvinculoEmpregaticio ) >= 1, CDVINCULOEMPREGATICIO, 0 ) as cdVinculoEmpregaticio , "
                        glbSQL = glbSQL & " 0 as CDCATEGORIAECONOMICA, 6 as CDTIPODESPESA, cdlocal, CDEVENTORETENCAO, "
                        glbSQL = glbSQL & " iif(len(cdCategoriaRetencao) < 12 and len('" & loccdCategoriaRetencao & "') > 0  , '" & loccdCategoriaRetencao & "0' , cdCategoriaRetencao ) ,"        'GS-1612 Para retenção, tem que considerar condição de crédito e buscar na verba pelo código do evento e condição de crédito. Adicionar 0-rubrica')
                        glbSQL = glbSQL & locsnpWorkMatriculas!cdlocalContabilRet & "  AS cdLocalContabil ,cdLocalContabilDespesa  ,"


                        If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
                            glbSQL = glbSQL & " (Select cdreferencia from icevento"
                            glbSQL = glbSQL & " Where nranoexercicio = Year(" & locTabelaWorkFicha & ".DtCompetencia)"
                            glbSQL = glbSQL & " and nrmesexercicio = month(" & locTabelaWorkFicha & ".dtcompetencia)"
                            glbSQL = glbSQL & " AND cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
                            glbSQL = glbSQL & " and cdevento = " & loccdVerbaAux & " ) as nrSequenciaIndicador,"
                        End If

                        glbSQL = glbSQL & " cdVerbaRetencao ,cdTipoDespesaRetencao   ,CampoNivel1 ,CampoNivel2 ,CampoNivel3 ,CampoNivel4 ,NULL ,CampoNivel6 ,CampoNivel7 ,CampoNivel8 ,CampoNivel9 ,CampoNivel10    ,CampoNivel11    ,CampoNivel12    ,CampoNivel13    ,CampoNivel14    ,CampoNivel15    ,CampoNivel16    ,CampoNivel17    ,CampoNivel18    ,CampoNivel19    ,CampoNivel20    ,CampoNivel21    ,cdLocalContabilTemp "
                        glbSQL = glbSQL & " FROM " & locTabelaWorkFicha
                        glbSQL = glbSQL & " where cdLocalContabil =" & locsnpWorkMatriculas!cdLocalContabil
                        glbSQL = glbSQL & " and cdVerba =  " & CStr(loccdVerbaAux)
                        glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                                glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

                        ' Example: with a driving vlIntegral of 150 and an own-place type-6 row of
                        ' 1000, the new retention-place row holds 150 and the own-place row drops
                        ' to 850, so the contract's total is unchanged.
                        glbSQL = "update " & locTabelaWorkFicha
                        glbSQL = glbSQL & " set vlIntegral = vlintegral - " & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlIntegral) & ", "
                        glbSQL = glbSQL & " vlMensal = vlMensal - " & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlMensal)

                        glbSQL = glbSQL & " where cdLocalContabil = " & locsnpWorkMatriculas!cdLocalContabil
                        glbSQL = glbSQL & " and cdVerba =  " & CStr(loccdVerbaAux)
                        glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                                  glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
                    Else

                        ' A row already exists: the driving amounts are added there and subtracted
                        ' from the own-place row, so moving 150 onto an existing 400 gives 550 at
                        ' the retention place and 850 at an own place that held 1000.
                        glbSQL = "update " & locTabelaWorkFicha
                        glbSQL = glbSQL & " set vlIntegral = vlintegral + " & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlIntegral) & ", "
                        glbSQL = glbSQL & "  vlMensal = vlMensal + " & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlMensal)

                        glbSQL = glbSQL & " where cdLocalContabil = " & locsnpWorkMatriculas!cdlocalContabilRet
                        glbSQL = glbSQL & " and cdVerba =  " & CStr(loccdVerbaAux)
                        glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                             glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

                        glbSQL = "update " & locTabelaWorkFicha
                        glbSQL = glbSQL & " set vlIntegral = vlintegral - " & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlIntegral) & ", "
                        glbSQL = glbSQL & " vlMensal = vlMensal - " & supConverteNumeroFormatoAmericano(locsnpWorkMatriculas!vlMensal)
                        glbSQL = glbSQL & " where cdLocalContabil = " & locsnpWorkMatriculas!cdLocalContabil
                        glbSQL = glbSQL & " and cdVerba =  " & CStr(loccdVerbaAux)
                        glbSQL = glbSQL & " and cdMatricula = " & locsnpWorkMatriculas!cdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & locsnpWorkMatriculas!Sqcontrato
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                                  glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

                    End If

                End If

                locsnpWorkMatriculas.MoveNext()

            End While

            locsnpWorkMatriculas.Close()

            ' Groups the collected entries by the four key fields before the final loop, which
            ' walks them from the first entry and shows its position and Count in the progress
            ' text.
            locContainerLiquidosEmpresa.GroupBy("cdMatricula,sqContrato,cdLocalContabil,cdLocalContabilTemp", True)

            locContainerLiquidosEmpresa.MoveFirst()

            Dim locGrupoAtual As Integer = 0

            While Not locContainerLiquidosEmpresa.EOF

                locGrupoAtual = locGrupoAtual + 1

                PMsg.Text = "Inf. de Lançamento - Atualiza Despesas Informadas " & CStr(locGrupoAtual) & " de " & CStr(locContainerLiquidosEmpresa.Count)
                PMsg.Refresh
                VB6Methods.DoEvents6()

                ' Sets the type-6 row of loccdVerbaAux at the entry's place to that place's net:
                ' type 1 and 3 amounts count positive unless inRetificacao is 'D', and type 4
                ' amounts count negative unless it is 'C'. For example type-1 rows of 1000 as 'B'
                ' and 100 as 'D' plus a type-4 row of 200 as 'B' give 1000 - 100 - 200 = 700.
                ' vlmensal follows the same rule.
                glbSQL = " Update " & locTabelaWorkFicha & " set vlintegral ="
                glbSQL = glbSQL & " ("
                glbSQL = glbSQL & "   Select coalesce(sum (vlintegral),0) as vlintegral"
                glbSQL = glbSQL & "     from ("


                glbSQL = glbSQL & "     SELECT SUM (CASE WHEN w1.inRetificacao <> 'D' then 1 * w1.vlintegral  else (-1) * w1.vlintegral   end        ) AS VLINTEGRAL"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w1"
                glbSQL = glbSQL & "     where w1.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w1.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "  and w1.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger

                glbSQL = glbSQL & "     and (w1.cdTipoDespesa = 1 OR w1.cdTipoDespesa = 3 )"
                glbSQL = glbSQL & "     Union"
                glbSQL = glbSQL & "     SELECT "
                glbSQL = glbSQL & "               coalesce(SUM (CASE WHEN w2.inRetificacao <> 'C' then (-1) * w2.vlintegral  else (1) * w2.vlintegral   end        ),0) AS VLINTEGRAL"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w2"
                glbSQL = glbSQL & "     Where"
                glbSQL = glbSQL & "      w2.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w2.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "  and w2.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger

                glbSQL = glbSQL & "     and (w2.cdTipoDespesa = 4)"

                glbSQL = glbSQL & "     ) as  teste"
                glbSQL = glbSQL & " ),"

                glbSQL = glbSQL & " vlmensal ="
                glbSQL = glbSQL & " ("
                glbSQL = glbSQL & " Select sum (vlmensal) as vlmensal"
                glbSQL = glbSQL & "     from ("

                glbSQL = glbSQL & "     SELECT coalesce(SUM (CASE WHEN w1.inRetificacao <> 'D' then 1 * w1.vlmensal  else (-1) * w1.vlmensal   end ),0        ) AS vlmensal"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w1"
                glbSQL = glbSQL & "     where w1.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w1.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "  and w1.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger
                glbSQL = glbSQL & "     and (w1.cdTipoDespesa = 1 OR w1.cdTipoDespesa = 3 )"
                glbSQL = glbSQL & "     Union"
                glbSQL = glbSQL & "     SELECT "
                glbSQL = glbSQL & "               coalesce(SUM (CASE WHEN w2.inRetificacao <> 'C' then (-1) * w2.vlmensal  else (1) * w2.vlmensal   end   ),0     ) AS vlmensal"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w2"
                glbSQL = glbSQL & "     Where"
                glbSQL = glbSQL & "      w2.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w2.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "   and w2.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger
                glbSQL = glbSQL & " and (w2.cdTipoDespesa = 4)"
                glbSQL = glbSQL & "     ) as  teste"

                glbSQL = glbSQL & " )"

                glbSQL = glbSQL & " Where cdverba = " & CStr(loccdVerbaAux)

                glbSQL = glbSQL & " and cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & " and cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger
                glbSQL = glbSQL & " and sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                               glbPlataforma) <> ERRO_SUCESSO Then Exit Sub


                ' Subtracts that same net from the type-6 row at the entry's cdLocalContabilTemp.
                ' The net covers only types 1, 3 and 4, so the type-6 update just made does not
                ' change it; with the 700 above and a temp-place row of 1000 the temp place ends
                ' at 300.
                glbSQL = " Update " & locTabelaWorkFicha & " set vlintegral = vlintegral - "
                glbSQL = glbSQL & " ("
                glbSQL = glbSQL & "   Select coalesce(sum (vlintegral),0) as vlintegral"
                glbSQL = glbSQL & "     from ("


                glbSQL = glbSQL & "     SELECT SUM (CASE WHEN w1.inRetificacao <> 'D' then 1 * w1.vlintegral  else (-1) * w1.vlintegral   end        ) AS VLINTEGRAL"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w1"
                glbSQL = glbSQL & "     where w1.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w1.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "  and w1.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger

                glbSQL = glbSQL & "     and (w1.cdTipoDespesa = 1 OR w1.cdTipoDespesa = 3 )"
                glbSQL = glbSQL & "     Union"
                glbSQL = glbSQL & "     SELECT "
                glbSQL = glbSQL & "               SUM (CASE WHEN w2.inRetificacao <> 'C' then (-1) * w2.vlintegral  else (1) * w2.vlintegral   end        ) AS VLINTEGRAL"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w2"
                glbSQL = glbSQL & "     Where"
                glbSQL = glbSQL & "      w2.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w2.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "  and w2.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger
                glbSQL = glbSQL & "     and (w2.cdTipoDespesa = 4)"

                glbSQL = glbSQL & "     ) as  teste"
                glbSQL = glbSQL & " ),"

                glbSQL = glbSQL & " vlmensal = vlmensal - "
                glbSQL = glbSQL & " ("
                glbSQL = glbSQL & " Select coalesce(sum (vlmensal),0) as vlmensal"
                glbSQL = glbSQL & "     from ("

                glbSQL = glbSQL & "     SELECT SUM (CASE WHEN w1.inRetificacao <> 'D' then 1 * w1.vlmensal  else (-1) * w1.vlmensal   end         ) AS vlmensal"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w1"
                glbSQL = glbSQL & "     where w1.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w1.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "  and w1.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger
                glbSQL = glbSQL & "     and (w1.cdTipoDespesa = 1 OR w1.cdTipoDespesa = 3 )"
                glbSQL = glbSQL & "     Union"
                glbSQL = glbSQL & "     SELECT "
                glbSQL = glbSQL & "               SUM (CASE WHEN w2.inRetificacao <> 'C' then (-1) * w2.vlmensal  else (1) * w2.vlmensal   end        ) AS vlmensal"
                glbSQL = glbSQL & "     FROM " & locTabelaWorkFicha & " w2"
                glbSQL = glbSQL & "     Where"
                glbSQL = glbSQL & "      w2.cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabil").AsInteger
                glbSQL = glbSQL & "     and w2.cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger & "   and w2.sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger
                glbSQL = glbSQL & " and (w2.cdTipoDespesa = 4)"


                glbSQL = glbSQL & "     ) as  teste"
                glbSQL = glbSQL & " )"

                glbSQL = glbSQL & " Where cdverba = " & CStr(loccdVerbaAux)

                glbSQL = glbSQL & " and cdLocalContabil = " & locContainerLiquidosEmpresa.FieldByName("cdLocalContabilTemp").AsInteger
                glbSQL = glbSQL & " and cdMatricula = " & locContainerLiquidosEmpresa.FieldByName("cdMatricula").AsInteger
                glbSQL = glbSQL & " and sqContrato = " & locContainerLiquidosEmpresa.FieldByName("Sqcontrato").AsInteger

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                               glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
                locContainerLiquidosEmpresa.FieldByName("inAjustadoLiquido").AsBoolean = True
                locContainerLiquidosEmpresa.MoveNext()

            End While

        End If

        ' Picks the reference column for the category update; Mid(locCDCATEGORIA, 2) later drops
        ' the leading comma, so ',cdVinculoEmpregaticio' is read back from snpWork by the name
        ' cdVinculoEmpregaticio.
        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
            locCDCATEGORIA = ",cdVinculoEmpregaticio"
        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
            locCDCATEGORIA = ",nrSequenciaIndicador"
        End If

        ' Distinct combinations of verba, organogram place and reference for every work row with a
        ' positive CampoNivel5 that matches an ICLotacaoOrganograma cdDespesa of the configured
        ' organogram and exercise month. The category is the part of cdLotacao starting at
        ' position 43, up to 72 characters long.
        glbSQL = "Select distinct mid(cdLotacao, 43, 72) as cdCategoria, cdVerba, ICLotacaoOrganograma.cdLocalContabil" & locCDCATEGORIA & " from " & locTabelaWorkFicha & ", ICLotacaoOrganograma"


        glbSQL = glbSQL & " where CampoNivel5 > 0"
        glbSQL = glbSQL & " and ICLotacaoOrganograma.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
        glbSQL = glbSQL & " and ICLotacaoOrganograma.cdDespesa = CampoNivel5 "
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrAnoExercicio = " & CStr(locAnoExercicio)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio = " & CStr(locMesExercicio)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                                glbPlataforma, snpWork) <> ERRO_SUCESSO Then Exit Sub
        While snpWork.EOF = False

            PMsg.Text = "Atualizando a Categoria Econômica da Verba "
            PMsg.Refresh
            VB6Methods.DoEvents6()

            ' Writes that category into every work row of the same place and verba, and of the
            ' same reference when one is configured; the place compared is the organogram's, so
            ' rows placed elsewhere keep their category.
            glbSQL = "update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set cdCategoriaEconomica ='" & snpWork!cdCategoria & "'"
            glbSQL = glbSQL & " where cdLocalContabil =" & snpWork!cdLocalContabil
            glbSQL = glbSQL & " and cdVerba =" & snpWork!cdverba

            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL & " and cdVinculoEmpregaticio =" & snpWork(Mid(locCDCATEGORIA, 2))
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL & " and nrSequenciaIndicador =" & snpWork(Mid(locCDCATEGORIA, 2))
            End If

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                      glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
            snpWork.MoveNext()
        End While
        snpWork.Close()


        PMsg.Text = "Atualizando a Categoria Econômica da Verba de Retenção "
        PMsg.Refresh
        VB6Methods.DoEvents6()

        ' Retention-verba categories are updated after the plain ones; then Parte5 runs with False
        ' as its last argument and Parte6 fills the remaining columns from the place.
        Call subAtualizaCategoriaEconomicaVerbaRetencao(locTabelaWorkFicha)

        Call Parte5_CargaDemaisCamposOrcamento12_16_20(PMsg, locAtualizaLocalContabilAnterior, False)

        'Parte 6: Atualiza todos os outros campos pelo local contábil da despesa
        Call Parte6_OutrosCamposPeloLocalContabil(PMsg, locAtualizaLocalContabilAnterior)


        ' 델GS-4893 - Produto: Orçamento Contábil - Não preencher campo 16 no orçamento (não faz sentido ter UG igual a default hoje, refatorar os fontes)
        '델gs-5469: Produto: Orçamento Contábil - Verificação única vez
        If VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) = 0 And locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
            ' With reference 'V' and no indicators, CampoNivel16 of rows with cdTipoDespesa above
            ' '2' takes the largest cdUnidadeGestora of the row's own place in the highest
            ' cdOrganograma of its competence month. The column tested through locnmCampo is the
            ' one it names when this statement is built, since the level loop below reassigns it.
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set CampoNivel16 = ( "
            glbSQL = glbSQL & " SELECT Max(cdUnidadeGestora) cdUnidadeGestora FROM ICLotacaoOrganograma L "
            glbSQL = glbSQL & " WHERE  L.nrAnoExercicio = year(" & locTabelaWorkFicha & ".dtcompetencia )"
            glbSQL = glbSQL & " AND L.nrMesExercicio  = MOnth(" & locTabelaWorkFicha & ".dtcompetencia )"
            glbSQL = glbSQL & "   AND L.cdOrganograma = ( Select MAX(cdOrganograma) as cdOrganograma from ICLotacaoOrganograma ICLO Where  ICLO.nrAnoExercicio = L.nrAnoExercicio AND ICLO.nrMesExercicio = L.nrMesExercicio) "
            glbSQL = glbSQL & "   AND L.cdLocalContabil = " & locTabelaWorkFicha & ".cdLocalContabil ) "
            glbSQL = glbSQL & " Where "
            glbSQL = glbSQL & "   ( cdTipoDespesa > '2' )"
            glbSQL = glbSQL & "   and (" & locTabelaWorkFicha & "." & locnmCampo & " is null Or " & locTabelaWorkFicha & "." & locnmCampo & " = ' ')"
            glbSQL = glbSQL & "   and (CampoNivel16  is null or CampoNivel16  = 0 )"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
        Else
            ' Otherwise the place comes from the first type 1 or 3 row of the same contract, and
            ' COALESCE stores 0 when no unit is found; only rows whose CampoNivel16 is still NULL
            ' are updated.
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set CampoNivel16 = coalesce(( "
            glbSQL = glbSQL & " SELECT Max(cdUnidadeGestora) cdUnidadeGestora FROM ICLotacaoOrganograma L "
            glbSQL = glbSQL & " WHERE  L.nrAnoExercicio = year(" & locTabelaWorkFicha & ".dtcompetencia )"
            glbSQL = glbSQL & " AND L.nrMesExercicio  = MOnth(" & locTabelaWorkFicha & ".dtcompetencia )"
            glbSQL = glbSQL & "   AND L.cdOrganograma = ( Select MAX(cdOrganograma) as cdOrganograma from ICLotacaoOrganograma ICLO Where  ICLO.nrAnoExercicio = L.nrAnoExercicio AND ICLO.nrMesExercicio = L.nrMesExercicio) "
            glbSQL = glbSQL & "   AND L.cdLocalContabil = "
            glbSQL = glbSQL & " (Select top 1 cdLocalContabil from " & locTabelaWorkFicha & " W1"
            glbSQL = glbSQL & "   Where w1.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
            glbSQL = glbSQL & "      and W1.sqContrato = " & locTabelaWorkFicha & ".sqContrato"
            glbSQL = glbSQL & "      and W1.cdTipoDespesa in('1','3'))),0)"
            glbSQL = glbSQL & " where "
            glbSQL = glbSQL & "   ( cdTipoDespesa > '2' )"
            glbSQL = glbSQL & "   and (" & locTabelaWorkFicha & "." & locnmCampo & " is null )"
            glbSQL = glbSQL & "   and CampoNivel16  is null"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
        End If

        ' One pass per structure level defined for the exercise month; the level number builds the
        ' target column name, so level 12 updates CampoNivel12.
        glbSQL = "Select cdNivelEstruturaLancamento, dsNivelEstruturaLancamento from ICEstruturaLancamento "
        glbSQL = glbSQL & "   where ICEstruturaLancamento.nrAnoExercicio =" & CStr(locAnoExercicio)
        glbSQL = glbSQL & "   and ICEstruturaLancamento.nrMesExercicio =" & CStr(locMesExercicio)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot,
                glbPlataforma, snpWork) <> ERRO_SUCESSO Then Exit Sub
        While snpWork.EOF = False

            locnmCampo = "CampoNivel" & snpWork!cdNivelEstruturaLancamento

            PMsg.Text = "Inf. de Lançamento " & snpWork!dsNivelEstruturaLancamento
            PMsg.Refresh
            VB6Methods.DoEvents6()


            ' The interrupt flag is checked once per level before any update of that level; levels
            ' already processed stay written and the remaining ones, the defaults and the last two
            ' helpers are skipped.
            If locInterrompe <> 0 Then
                Exit Sub
            End If


            ' Rows with a retention verba and cdmatricularetencao 0 copy the level column from a
            ' row of the same contract whose verba, category and type equal their retention verba,
            ' category and type. COALESCE writes the row's own value back when no source exists,
            ' so a miss leaves the column as it was. CampoNivel15 is read from the source's
            ' CampoNivel6 and filled only on type '3' rows.
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set " & locnmCampo & "= "

            glbSQL = glbSQL & " COALESCE((SELECT top 1 " & If(locnmCampo = "CampoNivel15", "CampoNivel6", locnmCampo) & " FROM " & locTabelaWorkFicha & " As W"
            glbSQL = glbSQL & " Where W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
            glbSQL = glbSQL & " And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato"
            glbSQL = glbSQL & " And W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
            glbSQL = glbSQL & " And W.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaRetencao "
            glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao ),"
            '델gs-6047:Produto: Orçamento Contábil - Não gravar as informações de estrutura de lançamento como zero
            glbSQL = glbSQL & locnmCampo & ")"
            glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
            glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao = 0"

            If locnmCampo = "CampoNivel15" Then
                glbSQL = glbSQL & "   and cdTipoDespesa =  '3'"
            Else
                glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
            End If

            glbSQL = glbSQL & "   and (" & locTabelaWorkFicha & "." & locnmCampo & " is null Or " & locTabelaWorkFicha & "." & locnmCampo & " = ' ')"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                    glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

            '델gs-5152: Produto: Orçamento Contábil - Gravando todas as estruturas de lançamento caso fiquem zeradas
            If locnmCampo = "CampoNivel15" Or locnmCampo = "CampoNivel12" Or locnmCampo = "CampoNivel5" Or locnmCampo = "CampoNivel8" Or locnmCampo = "CampoNivel20" Then

                ' For levels 15, 12, 5, 8 and 20 the same copy is retried without the category
                ' condition, reaching rows the first copy left empty; here a miss writes NULL.
                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set " & locnmCampo & "= "

                glbSQL = glbSQL & " (SELECT top 1 " & If(locnmCampo = "CampoNivel15", "CampoNivel6", locnmCampo) & " FROM " & locTabelaWorkFicha & " As W"
                glbSQL = glbSQL & " Where W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
                glbSQL = glbSQL & " And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato"
                glbSQL = glbSQL & " And W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
                glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao )"

                glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
                glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao = 0"

                If locnmCampo = "CampoNivel15" Then
                    glbSQL = glbSQL & "   and cdTipoDespesa =  '3'"
                Else
                    glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
                End If

                glbSQL = glbSQL & "   and ( (" & locTabelaWorkFicha & "." & locnmCampo & " is null Or " & locTabelaWorkFicha & "." & locnmCampo & " = ' ') )"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                        glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
            End If

            ' For the listed levels, rows whose retention points at another contract
            ' (cdmatricularetencao above 0) copy from the row of that contract with the retention
            ' verba and type. Events 9222 and 9999 each get this contract-based copy followed by a
            ' fallback that matches the retention category instead of the contract.
            If locnmCampo = "CampoNivel5" Or locnmCampo = "CampoNivel6" Or locnmCampo = "CampoNivel8" Or locnmCampo = "CampoNivel9" Or locnmCampo = "CampoNivel12" Or locnmCampo = "CampoNivel14" Or locnmCampo = "CampoNivel16" Or locnmCampo = "CampoNivel20" Or locnmCampo = "CampoNivel21" Then

                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set " & locnmCampo & "= "

                glbSQL = glbSQL & " (SELECT top 1 " & If(locnmCampo = "CampoNivel15", "CampoNivel6", locnmCampo) & " FROM " & locTabelaWorkFicha & " As W"
                glbSQL = glbSQL & " Where "
                glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
                glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
                glbSQL = glbSQL & " aND W.cdMatricula = " & locTabelaWorkFicha & ".cdMatriculaRetencao"
                glbSQL = glbSQL & " And W.sqContrato = " & locTabelaWorkFicha & ".sqContratoRetencao  )"
                glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
                glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao > 0"

                If locnmCampo = "CampoNivel15" Then
                    glbSQL = glbSQL & "   and cdTipoDespesa =  '3'"
                Else
                    glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
                End If

                glbSQL = glbSQL & "   and ( (" & locTabelaWorkFicha & "." & locnmCampo & " is null )"
                glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9222)"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                            glbPlataforma) <> ERRO_SUCESSO Then Exit Sub


                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set " & locnmCampo & "= "

                glbSQL = glbSQL & " (SELECT top 1 " & If(locnmCampo = "CampoNivel15", "CampoNivel6", locnmCampo) & " FROM " & locTabelaWorkFicha & " As W"
                glbSQL = glbSQL & " Where "
                glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
                glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
                glbSQL = glbSQL & " And W.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaRetencao )"
                glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
                glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao > 0"

                If locnmCampo = "CampoNivel15" Then
                    glbSQL = glbSQL & "   and cdTipoDespesa =  '3'"
                Else
                    glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
                End If

                glbSQL = glbSQL & "   and ( " & locTabelaWorkFicha & "." & locnmCampo & " is null )"
                glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9222"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                            glbPlataforma) <> ERRO_SUCESSO Then Exit Sub


                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set " & locnmCampo & "= "

                glbSQL = glbSQL & " (SELECT top 1 " & If(locnmCampo = "CampoNivel15", "CampoNivel6", locnmCampo) & " FROM " & locTabelaWorkFicha & " As W"
                glbSQL = glbSQL & " Where "
                glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
                glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
                glbSQL = glbSQL & " aND W.cdMatricula = " & locTabelaWorkFicha & ".cdMatriculaRetencao"
                glbSQL = glbSQL & " And W.sqContrato = " & locTabelaWorkFicha & ".sqContratoRetencao  )"
                glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
                glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao > 0"

                If locnmCampo = "CampoNivel15" Then
                    glbSQL = glbSQL & "   and cdTipoDespesa =  '3'"
                Else
                    glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
                End If

                glbSQL = glbSQL & "   and ( (" & locTabelaWorkFicha & "." & locnmCampo & " is null "
                ' For CampoNivel12 a stored 0 also counts as empty in the 9999 statements.
                If locnmCampo = "CampoNivel12" Then
                    glbSQL = glbSQL & "  OR " & locTabelaWorkFicha & "." & locnmCampo & " = 0 "
                End If
                glbSQL = glbSQL & "    )"
                glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9999)"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                            glbPlataforma) <> ERRO_SUCESSO Then Exit Sub


                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set " & locnmCampo & "= "

                glbSQL = glbSQL & " (SELECT top 1 " & If(locnmCampo = "CampoNivel15", "CampoNivel6", locnmCampo) & " FROM " & locTabelaWorkFicha & " As W"
                glbSQL = glbSQL & " Where "
                glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
                glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
                glbSQL = glbSQL & " And W.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaRetencao )"
                glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
                glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao > 0"

                If locnmCampo = "CampoNivel15" Then
                    glbSQL = glbSQL & "   and cdTipoDespesa =  '3'"
                Else
                    glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
                End If

                glbSQL = glbSQL & "   and  (" & locTabelaWorkFicha & "." & locnmCampo & " is null "
                If locnmCampo = "CampoNivel12" Then
                    glbSQL = glbSQL & "  OR " & locTabelaWorkFicha & "." & locnmCampo & " = 0 "
                End If
                glbSQL = glbSQL & "    )"
                glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9999"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                            glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

                ' CampoNivel8 gets one more fill: any row with a retention verba and the column
                ' still empty copies from a row of its own verba, type and category, with no
                ' contract condition at all.
                If locnmCampo = "CampoNivel8" Then
                    glbSQL = "Update " & locTabelaWorkFicha
                    glbSQL = glbSQL & " set " & locnmCampo & "= "

                    glbSQL = glbSQL & " (SELECT top 1 " & If(locnmCampo = "CampoNivel15", "CampoNivel6", locnmCampo) & " FROM " & locTabelaWorkFicha & " As W"
                    glbSQL = glbSQL & " Where "
                    glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerba "
                    glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesa "
                    glbSQL = glbSQL & " And W.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaEconomica )"
                    glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"

                    If locnmCampo = "CampoNivel15" Then
                        glbSQL = glbSQL & "   and cdTipoDespesa =  '3'"
                    Else
                        glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
                    End If

                    glbSQL = glbSQL & "   and  (" & locTabelaWorkFicha & "." & locnmCampo & " is null "
                    If locnmCampo = "CampoNivel12" Then
                        glbSQL = glbSQL & "  OR " & locTabelaWorkFicha & "." & locnmCampo & " = 0 "
                    End If
                    glbSQL = glbSQL & "    )"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                                    glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
                End If

            End If

            ' CampoNivel21 on type-4 rows whose retention type is 3, event 9111 and
            ' cdmatricularetencao 0 is copied from the row of the retention verba and type in the
            ' same place carrying the retention category.
            If locnmCampo = "CampoNivel21" Then
                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set " & locnmCampo & "= "
                ' lugar certo'델gs-4289: Produto: Orçamento Contábil - Correção LC intermediário
                glbSQL = glbSQL & " (SELECT top 1 CampoNivel21 FROM " & locTabelaWorkFicha & " As W"
                glbSQL = glbSQL & " Where "

                glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
                glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
                glbSQL = glbSQL & " And W.cdLocalcontabil = " & locTabelaWorkFicha & ".cdLocalcontabil"
                glbSQL = glbSQL & " And W.cdCategoriaEconomica = " & locTabelaWorkFicha & ".cdCategoriaRetencao )"
                glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
                glbSQL = glbSQL & "   and cdTipoDespesa =  '4'"
                glbSQL = glbSQL & "   and cdTipoDespesaRetencao =  '3'"
                glbSQL = glbSQL & "   and (" & locTabelaWorkFicha & "." & locnmCampo & " is null Or " & locTabelaWorkFicha & "." & locnmCampo & " = ' '"

                glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9111)"

                '델gs-5268: Produto: Orçamento Contábil - Atualizando apenas quando matrícula = 0
                glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao = 0"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                glbPlataforma) <> ERRO_SUCESSO Then Exit Sub
            End If

            snpWork.MoveNext()

        End While
        snpWork.Close()

        ' After all levels, CampoNivel16 and CampoNivel20 values still NULL are set to 0, so the
        ' two helpers that follow see numbers in both columns.
        glbSQL = "Update " & locTabelaWorkFicha
        glbSQL = glbSQL & " set CAMPONIVEL16 = 0 "
        glbSQL = glbSQL & " WHERE CAMPONIVEL16 IS NULL "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                            glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

        glbSQL = "Update " & locTabelaWorkFicha
        glbSQL = glbSQL & " set CAMPONIVEL20 = 0 "
        glbSQL = glbSQL & " WHERE CAMPONIVEL20 IS NULL "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSnapShot,
                            glbPlataforma) <> ERRO_SUCESSO Then Exit Sub

        PMsg.Text = "Atualizando Conta Contábil da Despesa"
        PMsg.Refresh
        VB6Methods.DoEvents6()

        ' Runs after every CampoNivel fill and receives the flag from the first part step;
        ' AtualizaNivel20 follows as the last step of the method.
        Call CarregaLocalContabilDespesa(locAtualizaLocalContabilAnterior, PMsg)

        PMsg.Text = "Atualizando Código de Aplicação"
        PMsg.Refresh
        VB6Methods.DoEvents6()

        Call AtualizaNivel20(locTabelaWorkFicha)

    End Sub

End Class
