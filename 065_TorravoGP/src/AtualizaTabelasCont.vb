' Upgrades table layouts and seed rows in the company database reached through glbDataBaseEmpresa
' and glbDatabaseEmpresaODBC. VI_ProcessaAtualizacoesIntegracaoContabilNova drives the run: it
' calls AtualizaCamposBaseDadosCont, then AtualizaTabelas, then
' AtualizaTabelaEstruturaLancamentoCodigo, and each call happens only if the one before returned
' True. Every step builds its statement in the shared glbSQL and runs it through the sup* helpers,
' reading result rows from the shared glbSnapShot. A query's rows are therefore read and the
' recordset closed before the next statement is built. Most schema changes are guarded by
' AuditaBaseDados_AuditaDB checks and most seed rows by existence queries, and work is grouped
' between supBeginTrans and supCommitTrans with a shared rollback label. Progress is kept in
' InstalacaoGeral: nrVersaoTabelaICNovo steps from 0 to 2 inside AtualizaTabelas, and
' inControleVersaoInterm is set to 2 only after all three functions succeed.
Imports SULibrary

Public Module AtualizaTabelasCont

    ''' <summary>
    ''' Adds columns and configuration rows to MovimentoIntegracaoGPCP, Variavel2,
    ''' TipoClassificacaoContabilCampo, VariavelCampo and ICESTRUTURALANCAMENTO. Each block runs
    ''' only when AuditaBaseDados_AuditaDB returns False for its table and column, so a rerun skips
    ''' blocks already finished. Returns -1 (True stored in a Short) when it reaches the end. It
    ''' returns 0 when a step fails or a dependency call returns False, and that stops the chain in
    ''' VI_ProcessaAtualizacoesIntegracaoContabilNova.
    ''' </summary>
    Public Function AtualizaCamposBaseDadosCont() As Short

        On Error GoTo TrataErro

        ' Everything up to the matching End If is skipped once the audit returns True for
        ' cdAplicacao. That includes the cdAplicacao column, the Variavel2.Campo19 field and its
        ' three configuration rows.
        If Not AuditaBaseDados_AuditaDB("GP", "MovimentoIntegracaoGPCP", "cdAplicacao", " ", 0) Then
            glbSQL = "SELECT top 1 cdAplicacao "
            glbSQL = glbSQL & " FROM MovimentoIntegracaoGPCP"
            ' Probe query: when selecting cdAplicacao returns False, the column is taken as absent
            ' and is added. When the select succeeds, the recordset is only closed.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                ' This first transaction covers only the column add and its fill. It is committed
                ' before the dependents are dropped in a second transaction.
                supBeginTrans()
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdAplicacao INTEGER"
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                ' Existing rows get 0, so the column holds no nulls before it joins the unique
                ' index built below.
                glbSQL = "UPDATE MovimentoIntegracaoGPCP SET cdAplicacao = 0"
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                supCommitTrans()
                ' Resets Err.Number to 0 before the dependency call, so a nonzero value still held
                ' in Err is not seen by the code that follows.
                Err.Number = 0
                ' Called on dtMovimento with 1 as the last argument. A False result leaves the
                ' function at once with 0, and the column add above stays committed.
                If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoIntegracaoGPCP", "dtMovimento", 1) Then Exit Function
                Err.Number = 0
                supBeginTrans()
                ' Walks glbSnapShot, whose rows carry Type and Name. A CONSTRAINT is dropped
                ' through ALTER TABLE ... DROP CONSTRAINT, and any other type through DROP <Type>
                ' MovimentoIntegracaoGPCP.<Name>. For example, a row with Type INDEX and Name ix1
                ' gives 'DROP INDEX MovimentoIntegracaoGPCP.ix1'. If any drop fails, this
                ' transaction is rolled back.
                While Not glbSnapShot.EOF
                    If glbSnapShot("Type").Value = "CONSTRAINT" Then
                        glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP" & " DROP CONSTRAINT " & glbSnapShot("Name").Value
                    Else
                        glbSQL = "DROP " & glbSnapShot("Type").Value & " MovimentoIntegracaoGPCP." & glbSnapShot("Name").Value
                    End If
                    If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                        GoTo DesfazerTrans
                    End If
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()

                ' The unique key is created only after the listed dependents are dropped, and it
                ' now spans fifteen columns ending in cdAplicacao. Every existing row was just
                ' given cdAplicacao 0. The existing rows must therefore already be distinct on the
                ' other fourteen columns, or the CREATE fails and the transaction is rolled back.
                glbSQL = "CREATE UNIQUE INDEX chMovimentoIntegracaoGPCP ON MovimentoIntegracaoGPCP (idAtualizacao, dtMovimento, idMovimento, cdContaContabil, cdDespesa, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, idTipoLancamento, cdFonteRecurso, nrEmpenho, cdCentroCusto, cdUnidadeGestora, cdFornecedorRetencao, cdAplicacao)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans

                supCommitTrans()
            Else
                ' The column is already readable, so only the probe recordset is released.
                glbSnapShot.Close()
            End If
            ' This transaction runs whether the branch above added cdAplicacao or only closed the
            ' probe. It covers the Variavel2 column and the three configuration inserts, which
            ' commit or roll back together.
            supBeginTrans()

            ' Campo19 has no audit check of its own. It relies on the outer cdAplicacao check to
            ' be added only once.
            glbSQL = "ALTER TABLE Variavel2 ADD Campo19 LONG "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            ' Only null values are replaced, so a value already stored in Campo19 is kept.
            glbSQL = "Update Variavel2 set Campo19 = 0 where Campo19 is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            ' The existence check before the insert keeps reruns from adding a second row for
            ' classification '1', integration type 2, mandatory field 19.
            glbSQL = " SELECT cdTipoClassificacao FROM TipoClassificacaoContabilCampo "
            glbSQL = glbSQL & " WHERE cdTipoClassificacao = '1'"
            glbSQL = glbSQL & "   AND cdTipoIntegracao = 2"
            glbSQL = glbSQL & "   AND nrCampoObrigatorio = 19"

            If Not supExisteSQL(glbSQL, vbNormal, glbDatabaseEmpresaODBC) Then
                glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio)"
                glbSQL = glbSQL & " values (0,-1,'1',2,19)"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                    GoTo DesfazerTrans
                End If
            End If
            ' Same guard for classification '2'. The two rows differ only in cdTipoClassificacao.
            glbSQL = " SELECT cdTipoClassificacao FROM TipoClassificacaoContabilCampo "
            glbSQL = glbSQL & " WHERE cdTipoClassificacao = '2'"
            glbSQL = glbSQL & "   AND cdTipoIntegracao = 2"
            glbSQL = glbSQL & "   AND nrCampoObrigatorio = 19"

            If Not supExisteSQL(glbSQL, vbNormal, glbDatabaseEmpresaODBC) Then
                glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio)"
                glbSQL = glbSQL & " values (0,-1,'2',2,19)"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                    GoTo DesfazerTrans
                End If
            End If
            ' Registers field 19 of variable type 2 in VariavelCampo when it is missing. The row
            ' gives tpCampo 'N', width 6, no decimals and a range of 0 to 999999, and points at
            ' Variavel2.Campo19.
            glbSQL = " SELECT cdVariavelTipo FROM VariavelCampo "
            glbSQL = glbSQL & " WHERE cdVariavelTipo = 2"
            glbSQL = glbSQL & "   AND nrVariavelCampo = 19"

            If Not supExisteSQL(glbSQL, vbNormal, glbDatabaseEmpresaODBC) Then
                glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
                ' The literal is split over three concatenations: 'Variavel2.Campo1' plus '9'
                ' closes as 'Variavel2.Campo19'. So dsIdentificacaoCampo and
                ' dsIdentificacaoCampoCP end up with the same text.
                glbSQL = glbSQL & " values (2,19,95,'V',0,'Código de Aplicação','Cód.Apl.','N',6"
                glbSQL = glbSQL & ",0,'N','N','N',0,999999,' ',0,0,'Variavel','Variavel2.Campo19','Variavel2.Campo1"
                glbSQL = glbSQL & "9')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                    GoTo DesfazerTrans
                End If
            End If
            supCommitTrans()
        End If

        ' Adds three columns to MovimentoIntegracaoGPCP, each NOT NULL with default 0. The ALTER
        ' itself fills existing rows, so no follow-up UPDATE is needed.
        If Not AuditaBaseDados_AuditaDB("GP", "MovimentoIntegracaoGPCP", "cdTipoRegimePrevidenciario", "N", 0) Then
            Err.Number = 0
            ' Dependencies on dtMovimento are gathered before the columns are added. A False
            ' result returns 0 with nothing in this block changed.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoIntegracaoGPCP", "dtMovimento", 1) Then Exit Function

            supBeginTrans()
            ' The three column adds here go through supExecutaSQL with option 512 rather than
            ' supCreateRecordset.
            glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD cdTipoRegimePrevidenciario SMALLINT NOT NULL DEFAULT (0)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then GoTo DesfazerTrans
            glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD vlPercentualContribuicao float NOT NULL DEFAULT (0)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then GoTo DesfazerTrans
            glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD vlBasedeCalculo float NOT NULL DEFAULT (0)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then GoTo DesfazerTrans

            ' Drops the dependents listed in glbSnapShot the same way as the cdAplicacao block.
            ' This runs inside the transaction that added the three columns, so a failed drop also
            ' undoes the new columns.
            While Not glbSnapShot.EOF
                If glbSnapShot("Type").Value = "CONSTRAINT" Then
                    glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP" & " DROP CONSTRAINT " & glbSnapShot("Name").Value
                Else
                    glbSQL = "DROP " & glbSnapShot("Type").Value & " MovimentoIntegracaoGPCP." & glbSnapShot("Name").Value
                End If
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                    GoTo DesfazerTrans
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
            supCommitTrans()
        End If

        ' Adds inGeralEvento and sets existing null values to 0, both in one transaction.
        If Not AuditaBaseDados_AuditaDB("GP", "ICESTRUTURALANCAMENTO", "inGeralEvento", " ", 0) Then
            supBeginTrans()
            glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTO ADD COLUMN inGeralEvento  SMALLINT"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "UPDATE ICESTRUTURALANCAMENTO set inGeralEvento  = 0"
            glbSQL = glbSQL & " where inGeralEvento  is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            supCommitTrans()
        End If

        ' Runs on every call, outside any transaction, and removes all ICTipo rows of integration
        ' type 2. A failure returns 0 at once.
        glbSQL = "DELETE FROM ICTipo WHERE cdTipoIntegracao = 2"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            Exit Function
        End If

        ' Adds InContaContabil and fills it with 0 for all rows. It comes after the inserts above,
        ' so rows they added on the same run are filled as well.
        If Not AuditaBaseDados_AuditaDB("GP", "TipoClassificacaoContabilCampo", "InContaContabil", " ", 0) Then
            supBeginTrans()
            glbSQL = "ALTER TABLE TipoClassificacaoContabilCampo ADD COLUMN InContaContabil INTEGER"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = "UPDATE TipoClassificacaoContabilCampo SET InContaContabil = 0"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            supCommitTrans()
        End If

        ' True stored in the Short return value becomes -1. The caller's '= True' test compares
        ' against the same -1.
        AtualizaCamposBaseDadosCont = True
        Exit Function

' Reached by GoTo from any failed step. It rolls back the open transaction and falls through into
' TrataErro.
DesfazerTrans:
        supRollback()
TrataErro:

        ' For these two error numbers, execution resumes at the statement after the one that
        ' raised, so that step is skipped and the function goes on.
        If Err.Number = 3265 Or Err.Number = 3011 Then
            Resume Next
        End If
        ' Any other error is classified by supVerificaErro. INDICADOR_RESUME retries the failing
        ' statement and INDICADOR_CANCELAR calls supSubLiberaGravacao. When control reaches End
        ' Function from here, the return value is still 0.
        Select Case supVerificaErro(Err)
            Case INDICADOR_RESUME
                Resume
            Case INDICADOR_CANCELAR
                supSubLiberaGravacao()
        End Select
    End Function

    ''' <summary>
    ''' Seeds the eight level-2 codes of integration type 1 in ICEstruturalancamentoCodigo for
    ''' exercise 2009, month 1. If any such row exists, the function ends with -1, so a rerun
    ''' inserts nothing. Otherwise all eight inserts share one transaction, and a single failure
    ''' leaves none of them.
    ''' </summary>
    Public Function AtualizaTabelaEstruturaLancamentoCodigo() As Short

        On Error GoTo TrataErro

        glbSQL = "Select * from ICEstruturalancamentoCodigo"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 2"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
        ' Any existing row counts as done, even if fewer than eight codes are present.
        If Not glbSnapShot.EOF Then
            glbSnapShot.Close()
            AtualizaTabelaEstruturaLancamentoCodigo = True
            Exit Function
        End If

        glbSnapShot.Close()

        supBeginTrans()

        ' Codes 1 to 8 are inserted in ascending order. Apart from dsCodigoNivel, cdCodigoNivel is
        ' the only value that changes from one insert to the next.
        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,1,'Despesa Orçamentária',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,2,'Despesa Orçamentária Patronal',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,3,'Despesa Extra-Orçamentária',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,4,'Receita Extra-Orçamentária',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,5,'Receita Orçamentária',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,6,'Líquido',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,7,'Banco/Caixa',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio, nrMesExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES(1,2,8,'Receita Extra Patronal',2009,1)"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        supCommitTrans()

        AtualizaTabelaEstruturaLancamentoCodigo = True
        Exit Function

DesfazerTrans:
        supRollback()
TrataErro:

        If Err.Number = 3265 Or Err.Number = 3011 Then
            Resume Next
        End If
        Select Case supVerificaErro(Err)
            Case INDICADOR_RESUME
                Resume
            Case INDICADOR_CANCELAR
                supSubLiberaGravacao()
        End Select
    End Function

    ''' <summary>
    ''' Applies data corrections and column changes to the IC tables, ICLOTACAO, InstalacaoGeral,
    ''' Organograma, Lotacao and ICLotacaoWork in a fixed sequence of transactions. Most groups
    ''' after the first are guarded by audit checks, existence queries or the nrVersaoTabelaICNovo
    ''' flag. A rerun after a partial failure therefore skips most of what was already committed.
    ''' Returns -1 only after the final commit.
    ''' </summary>
    Public Function AtualizaTabelas() As Short
        On Error GoTo TrataErro

        ' First transaction: unconditional fixes for integration type 1 and exercise 2009, then
        ' the 'Sem Categoria' row is inserted if it is missing.
        supBeginTrans()

        ' Sets cdNivelEstruturaTipoDespesa to 2 for integration type 1, the level whose codes
        ' AtualizaTabelaEstruturaLancamentoCodigo seeds.
        glbSQL = "Update ICTipo set cdNivelEstruturaTipoDespesa = 2 where cdTipoIntegracao = 1 "

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            Exit Function
        End If

        ' Rows of type 1 with exercise 0 are moved to 2009. Rows that already carry a year are
        ' untouched.
        glbSQL = "Update ICEstruturaLancamentoRegistro set nrAnoExercicio = 2009 where cdTipoIntegracao = 1 and nrAnoExercicio = 0"

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If


        ' Renames the '000000000000' category in every year. The insert further down adds that
        ' category for 2009 only when the year has no such row.
        glbSQL = "Update ICCategoriaEconomica set dsCategoriaEconomica = 'Sem Categoria' where cdCategoriaEconomica = '000000000000'"

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        ' Levels 12 and 16 with record types 4 and 5 become 'R'/'Não', and the next update sets
        ' levels 4, 6 and 16 with record type 8 to 'O'/'Sim'. The record types do not overlap. So
        ' a level-16 row of type 4 ends as R/Não and one of type 8 as O/Sim, whatever order the
        ' updates ran in.
        glbSQL = "Update ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " SET dsSituacao = 'R'"
        glbSQL = glbSQL & ", dsConteudo = 'Não'"
        glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
        glbSQL = glbSQL & " And nrAnoExercicio = 2009"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento In(12,16)"
        glbSQL = glbSQL & " And cdTpRegistro In(4,5)"

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        glbSQL = "Update ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " SET dsSituacao = 'O'"
        glbSQL = glbSQL & ", dsConteudo = 'Sim'"
        glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
        glbSQL = glbSQL & " And nrAnoExercicio = 2009"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento In(4,6,16)"
        glbSQL = glbSQL & " And cdTpRegistro = 8"

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        ' Looks for the 2009 row of the '000000000000' category. The insert below runs only when
        ' none exists, and it gives the new row integration type 1.
        glbSQL = "Select * from ICCategoriaEconomica"
        glbSQL = glbSQL & " where nrAnoExercicio = 2009"
        glbSQL = glbSQL & "   and cdCategoriaEconomica = '000000000000'"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo DesfazerTrans
        End If
        If glbSnapShot.EOF Then 'Inclui Sem Categoria
            glbSQL = "INSERT INTO ICCategoriaEconomica ("
            glbSQL = glbSQL & "cdTipoIntegracao,"
            glbSQL = glbSQL & "nrAnoExercicio,"
            glbSQL = glbSQL & "cdCategoriaEconomica,"
            glbSQL = glbSQL & "dsCategoriaEconomica ) Values ("
            glbSQL = glbSQL & "1,"
            glbSQL = glbSQL & 2009 & ","
            glbSQL = glbSQL & "'000000000000',"
            glbSQL = glbSQL & "'Sem Categoria'"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If
        glbSnapShot.Close()
        supCommitTrans()

        ' The ICLOTACAO key work runs only when AuditaChave returns False for cdTPRegistro. Inside
        ' it, the column is rebuilt only when the audit call returns True. The clustered primary
        ' key is added in both cases.
        If Not AuditaChave("ICLOTACAO", "cdTPRegistro") Then
            If AuditaBaseDados_AuditaDB("GP", "ICLOTACAO", "cdTPRegistro", " ", 0) Then
                ' A False dependency result ends the function with 0 before any change to
                ' ICLOTACAO.
                If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICLotacao", "", 2) Then Exit Function
                supBeginTrans()
                ' CampoWork holds the cdTPRegistro values while that column is dropped and
                ' recreated as INT NOT NULL DEFAULT 0, which a primary key column must be. The
                ' values are then copied back and CampoWork is dropped, so the data survive the
                ' type change.
                glbSQL = "ALTER TABLE ICLOTACAO ADD COLUMN campoWork INT"
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                glbSQL = "Update ICLOTACAO set CampoWork = cdTPRegistro "
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                glbSQL = "Alter Table ICLOTACAO drop column cdTPRegistro"
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                glbSQL = "ALTER TABLE ICLOTACAO ADD COLUMN cdTPRegistro INT not null default 0"
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                glbSQL = "Update ICLOTACAO set cdTPRegistro = CampoWork "
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                glbSQL = "Alter Table ICLOTACAO drop column CampoWork"
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then GoTo DesfazerTrans
                glbSQL = "Update ICLOTACAO set cdTPRegistro = 0 where cdTPRegistro is null"
                If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                    GoTo DesfazerTrans
                End If
                supCommitTrans()
            End If
            ' Called again with its result ignored, so a refusal here does not stop the key from
            ' being added.
            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICLotacao", "", 2) 'Não Retenta recriar
            ' The key order is cdTipoIntegracao, nrAnoExercicio, cdNivelEstruturaLancamento,
            ' cdLotacao, cdTPRegistro. It is sent with option 512, after the transaction above has
            ' been committed.
            glbSQL = "ALTER TABLE ICLotacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICLotacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoIntegracao, nrAnoExercicio, cdNivelEstruturaLancamento, cdLotacao, cdTPRegistro)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If

        ' intInStatusAgruparRegistro mirrors nrVersaoTabelaICNovo. 0 means nothing is done yet, 1
        ' means the registro fixes are committed, and 2 means the label rework is committed too.
        supBeginTrans()
        Dim intInStatusAgruparRegistro As Short
        ' When the flag column is missing, it is created with 0, so a database seen for the first
        ' time starts at step 0.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoGeral", "nrVersaoTabelaICNovo", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoGeral ADD COLUMN nrVersaoTabelaICNovo SMALLINT"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "UPDATE InstalacaoGeral set nrVersaoTabelaICNovo = 0"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            intInStatusAgruparRegistro = 0
        Else
            ' Otherwise the stored value is read from the first InstalacaoGeral row.
            glbSQL = "Select * from  InstalacaoGeral "
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            intInStatusAgruparRegistro = glbSnapShot("nrVersaoTabelaICNovo").Value
            glbSnapShot.Close()

        End If

        ' Step 0 to 1: the flag is raised to 1 in the same transaction as the four
        ' ICEstruturaLancamentoRegistro updates, so the flag and the data change commit together.
        If intInStatusAgruparRegistro = 0 Then
            glbSQL = "UPDATE InstalacaoGeral set nrVersaoTabelaICNovo = 1"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            intInStatusAgruparRegistro = 1


            ' 2009 rows of type 1 whose situation is 'NO' get content 'Não'. Their situation is
            ' left as it is.
            glbSQL = "Update ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL & " SET dsConteudo = 'Não'"
            glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
            glbSQL = glbSQL & " and dsSituacao = 'NO'"
            glbSQL = glbSQL & " And nrAnoExercicio = 2009"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            ' Level 15: record types 1 and 2 become N/Não, and types 4 and 5 become O/Sim.
            glbSQL = "Update ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL & " SET dsConteudo = 'Não'"
            glbSQL = glbSQL & ",dsSituacao = 'N'"
            glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
            glbSQL = glbSQL & " and cdNivelEstruturaLancamento = 15"
            glbSQL = glbSQL & " and cdTpRegistro in(1,2)"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL & " SET dsConteudo = 'Sim'"
            glbSQL = glbSQL & ",dsSituacao = 'O'"
            glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
            glbSQL = glbSQL & " and cdNivelEstruturaLancamento = 15"
            glbSQL = glbSQL & " and cdTpRegistro in(4,5)"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If


            ' Runs after the two level-15 updates, which rewrite the situation of types 1, 2, 4
            ' and 5. Any level-15 row still at 'RZ' therefore has another record type, and its
            ' content and situation are set to a single space.
            glbSQL = "Update ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL & " SET dsConteudo = ' '"
            glbSQL = glbSQL & ",dsSituacao = ' '"
            glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
            glbSQL = glbSQL & " and cdNivelEstruturaLancamento = 15"
            glbSQL = glbSQL & " and dsSituacao = 'RZ'"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If
        supCommitTrans()

        ' Step 1 to 2. It is reached right after step 0 in the same call, or on a later call when
        ' the stored flag is 1, for example after this block failed on the previous run.
        If intInStatusAgruparRegistro = 1 Then
            ' The dependency result for dsNivelEstruturaLancamento is ignored here. The later
            ' calls for dsLegendaRelatorio and CampoWork end the function on False.
            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALANCAMENTO", "dsNivelEstruturaLancamento", 2)
            supBeginTrans()

            ' CampoWork is added only if it is absent, so an existing CampoWork column does not
            ' make the ADD fail.
            If Not AuditaBaseDados_AuditaDB("GP", "ICESTRUTURALANCAMENTO", "CampoWork", " ", 0) Then
                glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO ADD COLUMN CampoWork VARCHAR(50) "
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                    GoTo DesfazerTrans
                End If
            End If

            ' Each column goes through copy, drop, recreate as VARCHAR(100), copy back. The same
            ' CampoWork is reused for dsNivelEstruturaLancamento, dsLegendalTela and
            ' dsLegendaRelatorio in turn, and each copy overwrites the previous column's values.
            ' Each column is handled in its own transaction, after supTrataDependenciaTabela for
            ' that column.
            glbSQL = "Update ICESTRUTURALANCAMENTO set CampoWork = dsNivelEstruturaLancamento "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO DROP COLUMN dsNivelEstruturaLancamento"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO ADD COLUMN dsNivelEstruturaLancamento VARCHAR(100) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = "Update ICESTRUTURALANCAMENTO set dsNivelEstruturaLancamento = CampoWork "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            supCommitTrans()


            ' The result is ignored, as for the first column.
            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALANCAMENTO", "dsLegendalTela", 2)

            supBeginTrans()
            glbSQL = "Update ICESTRUTURALANCAMENTO set CampoWork = dsLegendalTela "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO DROP COLUMN dsLegendalTela"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO ADD COLUMN dsLegendalTela VARCHAR(100) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = "Update ICESTRUTURALANCAMENTO set dsLegendalTela = CampoWork "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            supCommitTrans()

            ' From here on, a False dependency result ends the function with 0 while the stored
            ' flag is still 1, so the next run starts again at this step.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALANCAMENTO", "dsLegendaRelatorio", 2) Then Exit Function
            supBeginTrans()
            glbSQL = "Update ICESTRUTURALANCAMENTO set CampoWork = dsLegendaRelatorio "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO DROP COLUMN dsLegendaRelatorio"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO ADD COLUMN dsLegendaRelatorio VARCHAR(100) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = "Update ICESTRUTURALANCAMENTO set dsLegendaRelatorio = CampoWork "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            supCommitTrans()

            ' CampoWork is dropped only after all three columns have been copied back, and its
            ' dependencies are processed first.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALANCAMENTO", "CampoWork", 2) Then Exit Function
            supBeginTrans()
            glbSQL = " ALTER TABLE ICESTRUTURALANCAMENTO DROP COLUMN CampoWork"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            ' Fixed labels per level, for integration type 1 only, each written to all three text
            ' columns. The levels run from 1 to 21, with 11 placed after 14. The longest label,
            ' for level 4, is 55 characters, which fits the 100-character columns just recreated.
            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'dtMovimento'"
            glbSQL = glbSQL & ", dsLegendalTela = 'dtMovimento'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'dtMovimento'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 1"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'tpRegistro'"
            glbSQL = glbSQL & ", dsLegendalTela = 'tpRegistro'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'tpRegistro'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 2"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'tpLancamento'"
            glbSQL = glbSQL & ", dsLegendalTela = 'tpLancamento'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'tpLancamento'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 3"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Conta Contábil(Receita, Receita Extra ou Despesa Extra)'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Conta Contábil(Receita, Receita Extra ou Despesa Extra)'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Conta Contábil(Receita, Receita Extra ou Despesa Extra)'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 4"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Código Despesa'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Código Despesa'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Código Despesa'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 5"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Credor'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Credor'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Credor'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 6"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Unidade Financeira'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Unidade Financeira'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Unidade Financeira'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 7"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Objeto da Despesa'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Objeto da Despesa'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Objeto da Despesa'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 8"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Montagem do a Pagar'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Montagem do a Pagar'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Montagem do a Pagar'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 9"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Banco Caixa'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Banco Caixa'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Banco Caixa'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 10"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Fonte de Recurso'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Fonte de Recurso'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Fonte de Recurso'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 12"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Contra Partida Fonte de Recurso'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Contra Partida Fonte de Recurso'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Contra Partida Fonte de Recurso'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 13"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Centro de Custo'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Centro de Custo'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Centro de Custo'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 14"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'vlMovimento'"
            glbSQL = glbSQL & ", dsLegendalTela = 'vlMovimento'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'vlMovimento'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 11"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Fornecedor Retenção'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Fornecedor Retenção'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Fornecedor Retenção'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 15"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Unidade Gestora'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Unidade Gestora'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Unidade Gestora'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 16"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Id Educação'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Id Educação'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Id Educação'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 17"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Código Convênio'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Código Convênio'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Código Convênio'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 18"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Número Contrato'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Número Contrato'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Número Contrato'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 19"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Código de Aplicação'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Código de Aplicação'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Código de Aplicação'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 20"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsNivelEstruturaLancamento = 'Característica Peculiar(TCE RS)'"
            glbSQL = glbSQL & ", dsLegendalTela = 'Característica Peculiar(TCE RS)'"
            glbSQL = glbSQL & ", dsLegendaRelatorio = 'Característica Peculiar(TCE RS)'"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 21"
            glbSQL = glbSQL & "   and cdTipoIntegracao = 1"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            ' The flag is set to 2 in the same transaction as the labels, so they commit together
            ' and later calls skip this whole step.
            glbSQL = "UPDATE InstalacaoGeral set nrVersaoTabelaICNovo = 2"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            intInStatusAgruparRegistro = 2
            supCommitTrans()
        End If

        ' Renames the ICTipo descriptions that pass the prefix test. Each matching row is updated
        ' by its cdTipoIntegracao and nrAnoExercicio.
        supBeginTrans()
        glbSQL = "Select * from ICTipo"
        glbSQL = glbSQL & " where mid(dsTipoIntegracao,1,18) = 'Integração CPJalbenia'"

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo DesfazerTrans
        End If
        While Not glbSnapShot.EOF
            ' The new text is 'Integração CP' followed by up to 30 characters of the old
            ' description from position 19. Single quotes are doubled so the value stays a valid
            ' SQL literal.
            glbSQL = "Update ICTipo set dsTipoIntegracao = 'Integração CP" & Replace(Mid(glbSnapShot("dsTipoIntegracao").Value, 19, 30), "'", "''") & "'"
            glbSQL = glbSQL & " where cdTipoIntegracao = " & glbSnapShot("cdTipoIntegracao").Value
            glbSQL = glbSQL & "   and nrAnoExercicio =" & glbSnapShot("nrAnoExercicio").Value
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()
        supCommitTrans()

        ' Widens Organograma.dsMascara to VARCHAR(60) when the audit with type 'A' and size 60
        ' returns False. It uses the same sequence: copy to CampoWork, drop, recreate, copy back.
        ' The dependency call passes INDICADOR_CANCELAR as its last argument.
        If Not AuditaBaseDados_AuditaDB("GP", "Organograma", "dsMascara", "A", 60) Then
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Organograma", "dsMascara", INDICADOR_CANCELAR) Then Exit Function

            supBeginTrans()

            glbSQL = " ALTER TABLE Organograma ADD COLUMN CampoWork VARCHAR(50) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = " UPDATE Organograma SET CampoWork = dsMascara "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = " ALTER TABLE Organograma DROP COLUMN dsMascara"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " ALTER TABLE Organograma ADD COLUMN dsMascara VARCHAR(60) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = " UPDATE Organograma SET dsMascara = CampoWork "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = " ALTER TABLE Organograma DROP COLUMN CampoWork"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            supCommitTrans()
        End If

        ' One transaction covers the column adds below, the ICLotacaoWork table, the label and
        ' situation fixes and the category seed. A failure in any of them rolls this transaction
        ' back.
        supBeginTrans()
        If Not AuditaBaseDados_AuditaDB("GP", "Organograma", "inOrganogramaContabil", "", 0) Then
            glbSQL = " ALTER TABLE Organograma ADD COLUMN inOrganogramaContabil SMALLINT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
            glbSQL = " UPDATE Organograma SET inOrganogramaContabil = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If

        ' dsLotacao is created and filled from nmLotacao for all existing rows.
        If Not AuditaBaseDados_AuditaDB("GP", "Lotacao", "dsLotacao", "", 0) Then
            glbSQL = " ALTER TABLE Lotacao ADD COLUMN dsLotacao TEXT(100) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " UPDATE Lotacao SET dsLotacao = nmLotacao "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If

        ' cdUnidadeGestoraPM starts at 0 for every ICTipo row.
        If Not AuditaBaseDados_AuditaDB("GP", "ICTipo", "cdUnidadeGestoraPM", "N", 0) Then
            glbSQL = " ALTER TABLE ICTipo ADD COLUMN cdUnidadeGestoraPM SMALLINT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " UPDATE ICTipo SET cdUnidadeGestoraPM = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If

        ' The audit is asked about the table with a blank column name, and on False the table and
        ' its index are created. Both statements go in one batch, separated only by spaces.
        If Not AuditaBaseDados_AuditaDB("GP", "ICLotacaoWork", " ", " ", 0) Then
            glbSQL = " CREATE TABLE ICLotacaoWork ("
            glbSQL = glbSQL & " cdTipoIntegracao SmallInt Not Null,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento SmallInt Not Null,"
            glbSQL = glbSQL & " cdLotacao VarChar(50)  Not Null,"
            glbSQL = glbSQL & " cdCodigoContabil VarChar(50) Not Null,"
            glbSQL = glbSQL & " cdTpRegistro SmallInt Not Null,"
            glbSQL = glbSQL & " nrAnoExercicio SmallInt Not Null "
            glbSQL = glbSQL & " )  "
            ' The index covers five of the six columns, leaving out cdCodigoContabil. It is
            ' nonclustered and not unique.
            glbSQL = glbSQL & " CREATE NONCLUSTERED INDEX PK_ICLotacaoWork On ICLotacaoWork("
            glbSQL = glbSQL & " cdTipoIntegracao,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " cdLotacao,"
            glbSQL = glbSQL & " cdTpRegistro,"
            glbSQL = glbSQL & " nrAnoExercicio)"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If

        ' The level-5 label '<Código Despesa>' serves as the marker for all four bracketed labels.
        ' If it is present, none of the four updates run.
        glbSQL = "Select * from ICESTRUTURALANCAMENTO"
        glbSQL = glbSQL & " Where cdNivelEstruturaLancamento = 5"
        glbSQL = glbSQL & " and dsLegendalTela = '<Código Despesa>'"

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo DesfazerTrans
        End If
        ' These updates filter only on level, so they apply to every integration type and year.
        If glbSnapShot.EOF Then
            glbSQL = " Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsLegendalTela = '<Código Despesa>'"
            glbSQL = glbSQL & " Where cdNivelEstruturaLancamento = 5"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = "Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsLegendalTela = '<Fonte de Recurso>'"
            glbSQL = glbSQL & " Where cdNivelEstruturaLancamento = 12"
            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsLegendalTela = '<Unidade Gestora>'"
            glbSQL = glbSQL & " Where cdNivelEstruturaLancamento = 16"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

            glbSQL = " Update ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " set dsLegendalTela = '<Código de Aplicação>'"
            glbSQL = glbSQL & " Where cdNivelEstruturaLancamento = 20"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

        End If
        glbSnapShot.Close()


        ' Covers exercise 2010, record types 4 and 5, levels 9, 13, 14 and 21. If no such row
        ' already has situation 'N', all of them are set to 'N'. A single row already at 'N' is
        ' enough to skip the update for the rest.
        glbSQL = "SELECT * From ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " Where nrAnoExercicio = 2010"
        glbSQL = glbSQL & " And cdTpRegistro In(4,5)"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento In(9,13,14,21)"
        glbSQL = glbSQL & " And dsSituacao = 'N'"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo DesfazerTrans
        End If
        If glbSnapShot.EOF Then
            glbSQL = "Update ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL & " set dsSituacao = 'N'"
            glbSQL = glbSQL & " Where nrAnoExercicio = 2010"
            glbSQL = glbSQL & " And cdTpRegistro In(4,5)"
            glbSQL = glbSQL & " And cdNivelEstruturaLancamento In(9,13,14,21)"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If
        glbSnapShot.Close()

        ' Same pattern for levels 7 and 8 with situation 'OS'.
        glbSQL = "SELECT * From ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " Where nrAnoExercicio = 2010"
        glbSQL = glbSQL & " And cdTpRegistro In(4,5)"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento In(7,8)"
        glbSQL = glbSQL & " And dsSituacao = 'OS'"
        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo DesfazerTrans
        End If
        If glbSnapShot.EOF Then
            glbSQL = "Update ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL & " set dsSituacao = 'OS'"
            glbSQL = glbSQL & " Where nrAnoExercicio = 2010"
            glbSQL = glbSQL & " And cdTpRegistro In(4,5)"
            glbSQL = glbSQL & " And cdNivelEstruturaLancamento In(7,8)"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If
        End If
        glbSnapShot.Close()

        ' Seeds ICCfgCategoriaEconomica with codes '3190' and '3191' only while the table is
        ' completely empty. A table holding any other code gets neither.
        glbSQL = "SELECT * From ICCfgCategoriaEconomica"

        If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo DesfazerTrans
        End If

        If glbSnapShot.EOF Then

            glbSQL = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) Values ('3190')"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If


            glbSQL = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) Values ('3191')"

            If Not supCreateRecordset(glbSQL, vbNormal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                GoTo DesfazerTrans
            End If

        End If

        glbSnapShot.Close()



        ' A single commit for everything since the transaction opened before the Organograma
        ' inOrganogramaContabil check.
        supCommitTrans()

        AtualizaTabelas = True
        Exit Function

' Rollback, then the same error handling as the other two functions, which leaves the return value
' at 0.
DesfazerTrans:
        supRollback()
TrataErro:

        If Err.Number = 3265 Or Err.Number = 3011 Then
            Resume Next
        End If
        Select Case supVerificaErro(Err)
            Case INDICADOR_RESUME
                Resume
            Case INDICADOR_CANCELAR
                supSubLiberaGravacao()
        End Select
    End Function

    ''' <summary>
    ''' Entry point. It does nothing when ICMovimento already holds a row or when
    ''' inControleVersaoInterm is 2 or more. Otherwise it runs the three update functions and marks
    ''' the version.
    ''' </summary>
    Public Sub VI_ProcessaAtualizacoesIntegracaoContabilNova()

        ' Any row in ICMovimento stops the updates entirely, even if inControleVersaoInterm is
        ' below 2.
        glbSQL = "Select top 1 * from ICMovimento"
        supConsultaSQL(glbSQL, vbNormal, glbDatabaseEmpresaODBC, snpWork)
        If Not snpWork.EOF Then
            snpWork.Close()
            Exit Sub
        End If
        snpWork.Close()

        ' Reads the flag from the first row through snpWork, not glbSnapShot. With a value of 1
        ' the updates run, and with 2 the sub exits.
        glbSQL = "Select inControleVersaoInterm from InstalacaoGeral"
        supConsultaSQL(glbSQL, vbNormal, glbDatabaseEmpresaODBC, snpWork)


        If snpWork("inControleVersaoInterm").Value >= 2 Then
            snpWork.Close()
            Exit Sub
        End If

        snpWork.Close()

        ' The nested calls fix the order and stop at the first function that does not return -1.
        ' The flag then stays below 2, so the next call runs the chain again, and the guards
        ' inside each function skip most work already committed.
        If AtualizaCamposBaseDadosCont() = True Then
            If AtualizaTabelas() = True Then
                If AtualizaTabelaEstruturaLancamentoCodigo() = True Then
                    ' The flag is set to 2 only after all three functions succeed. supExecutaSQL's
                    ' result is not checked, so if this write does not land, the flag stays below
                    ' 2 and the chain runs again on the next call.
                    glbSQL = "Update InstalacaoGeral set inControleVersaoInterm = 2"
                    supExecutaSQL(glbSQL, vbNormal, glbDatabaseEmpresaODBC)
                End If
            End If
        End If
    End Sub

End Module
