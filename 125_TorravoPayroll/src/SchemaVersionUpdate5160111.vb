' Upgrades the company database schema to version 5160111 inside one transaction, driven by
' AtualizaVersao5160111. It calls each step in a fixed order and commits only when the
' payment-type step and both version records succeed; otherwise it rolls back. Each step checks
' the current schema through the audit helpers and runs its DDL only when a column is missing, so
' a rerun skips what already exists. Steps pass SQL through the shared glbSQL and read lookup
' results from glbSnapShot. On failure a step logs glbSQL with the current error to locFile
' through subTrataErro and returns early.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Module SchemaVersionUpdate5160111


    ''' <summary>
    ''' Makes sure MovimentoAtoLegalTipoTabela has the row for table code 11. The lookup result
    ''' lands in glbSnapShot. If the lookup itself fails, the empty Then branch skips the insert
    ''' without logging anything. Only an empty result (EOF) leads to the insert, so rerunning the
    ''' upgrade after the row exists changes nothing.
    ''' </summary>
    Private Sub AtualizaMovimentoAtoLegalTipoTabela()
        glbSQL = " SELECT * from MovimentoAtoLegalTipoTabela  "
        glbSQL = glbSQL & " WHERE cdTabela = 11 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then

        ElseIf glbSnapShot.EOF Then

            glbSQL = "INSERT INTO MovimentoAtoLegalTipoTabela (cdTabela,dsTabela)"
            glbSQL = glbSQL & "Values (11,'Concurso Público')"
            ' An insert failure is logged to locFile and sets glbRelatorioCancelado. The sub still
            ' returns normally, so the caller's commit decision never sees it.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. CARGOFUNCAO and ENTIDADEEXTERNA get their ID primary keys before
    ''' AtualizaConcurso, AtualizaConcursoClassificacao and AtualizaConcursoFuncionario add foreign
    ''' keys that reference those IDs. The row for table code 11 is inserted before its field row.
    ''' </summary>
    Public Sub AtualizaVersao5160111()

        ' Reads the reference date into the shared global before the error handler and the
        ' transaction are set up.
        glbDtRef = LeDataReferencia()
        On Error GoTo Trata_Erro
        ' Opens the transaction that either supCommitTrans or supRollback below ends.
        supBeginTrans()

        ' Only this step's Boolean result gates the remaining steps. When it is False, control
        ' falls past the If into Trata_Erro and the transaction is rolled back.
        If AtualizaTabelasTipoPagamentoIndevido() Then
            ' The return values of these steps are ignored. They report problems only through the
            ' log written by subTrataErro.
            AtualizaCargoFuncao()
            AtualizaEntidadeExterna()
            AtualizaConcurso()
            AtualizaConcursoClassificacao()
            AtualizaConcursoFuncionario()
            AtualizaMovimentoAtoLegalTipoTabela()
            AtualizaMovimentoAtoLegalTipoTabCampo()
            ' Runs the state-specific trigger upgrade last, after every table change above.
            Atualiza_TCE()

            ' Records version 5160111 through both helpers. The commit happens only when both
            ' return True.
            If supAtualizaVersao(5160111, 5160111) Then
                If AtualizaVersaoEmpresa(5160111, 5160111) Then
                    supCommitTrans()
                    ' Leaving here keeps the committed path from running into the Trata_Erro label
                    ' and rolling back.
                    Exit Sub
                End If
            End If

        End If


' Reached both by a runtime error and by plain fall-through whenever one of the conditions above
' is False.
Trata_Erro:

        supRollback()

    End Sub

    ''' <summary>
    ''' Adds the restitution type FK_TIPO_RESTITUICAO_PGTO_IND to the movement table, copied from
    ''' each movement's parent record. It widens both tables' unique indexes to include the type,
    ''' then redefines the balance function to filter by it. Returns True only when no step exited
    ''' early; a failure logs through subTrataErro and returns the default False.
    ''' </summary>
    Private Function AtualizaTabelasTipoPagamentoIndevido() As Boolean

        ' When this check on the employee table returns False, its unique index is rebuilt over
        ' (CD_MATRICULA, SQ_CONTRATO, FK_TIPO_RESTITUICAO_PGTO_IND). That allows at most one
        ' record per matricula, contract and restitution type, and the balance function relies on
        ' that single match.
        If Not AuditaCampoChave("PAGAMENTO_INDEVIDO_FUNCIONARIO", "FK_TIPO_RESTITUICAO_PGTO_IND", 2) Then
            If Not funRemoveStatisticsConstraintsTabela("PAGAMENTO_INDEVIDO_FUNCIONARIO", 3, "GP") Then
                ' For this failure glbSQL holds a message instead of SQL, so subTrataErro logs the
                ' message.
                glbSQL = "Erro na Exclusão de Index PAGAMENTO_INDEVIDO_FUNCIONARIO"
                subTrataErro()
                Exit Function
            End If

            ' The old index has to be dropped before a unique index can be created again under the
            ' same name.
            glbSQL = "DROP INDEX UX_PAGAMENTO_INDEVIDO_FUNCIONARIO_001 ON PAGAMENTO_INDEVIDO_FUNCIONARIO"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = " CREATE UNIQUE INDEX UX_PAGAMENTO_INDEVIDO_FUNCIONARIO_001"
            glbSQL = glbSQL & " ON dbo.PAGAMENTO_INDEVIDO_FUNCIONARIO (CD_MATRICULA, SQ_CONTRATO, FK_TIPO_RESTITUICAO_PGTO_IND)"
            glbSQL = glbSQL & " With (FILLFACTOR = 95)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        ' This block runs only while the movement table lacks the new column. Because of that, the
        ' deletion and the copy below happen once.
        If Not AuditaBaseDados_AuditaDB("GP", "PAGAMENTO_INDEVIDO_MOVIMENTO", "FK_TIPO_RESTITUICAO_PGTO_IND", "N", 0) Then
            ' Orphan movements must go first. For a movement whose FK_PGTO_IND_FUNCIONARIO matches
            ' no PKID, the correlated subquery in the UPDATE below returns NULL. The NOT NULL
            ' column would reject that value and fail the step.
            glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_MOVIMENTO"
            glbSQL = glbSQL & " WHERE FK_PGTO_IND_FUNCIONARIO NOT IN (SELECT DISTINCT PKID FROM PAGAMENTO_INDEVIDO_FUNCIONARIO)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' DEFAULT 0 fills the existing rows, which lets a NOT NULL column be added to a
            ' populated table. The next UPDATE then replaces the 0 with the parent's type.
            glbSQL = "ALTER TABLE PAGAMENTO_INDEVIDO_MOVIMENTO ADD FK_TIPO_RESTITUICAO_PGTO_IND BIGINT NOT NULL DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' Each movement takes the restitution type of its parent record. For example, a
            ' movement pointing to PKID 7, whose row has type 2, ends up with type 2.
            glbSQL = "Update PAGAMENTO_INDEVIDO_MOVIMENTO set FK_TIPO_RESTITUICAO_PGTO_IND = "
            glbSQL = glbSQL & " (Select FK_TIPO_RESTITUICAO_PGTO_IND from PAGAMENTO_INDEVIDO_FUNCIONARIO  "
            glbSQL = glbSQL & " where PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID = PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            If Not funRemoveStatisticsConstraintsTabela("PAGAMENTO_INDEVIDO_MOVIMENTO", 3, "GP") Then
                glbSQL = "Erro na Exclusão de Index PAGAMENTO_INDEVIDO_MOVIMENTO"
                subTrataErro()
                Exit Function
            End If
            ' The same drop-then-create order as on the employee table, because the recreated
            ' index keeps its name.
            glbSQL = ("DROP INDEX UX_PAGAMENTO_INDEVIDO_MOVIMENTO_001 ON PAGAMENTO_INDEVIDO_MOVIMENTO")

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' The new unique key allows one movement per parent record, restitution type and
            ' competence month/year.
            glbSQL = "CREATE UNIQUE INDEX UX_PAGAMENTO_INDEVIDO_MOVIMENTO_001"
            glbSQL = glbSQL & " ON dbo.PAGAMENTO_INDEVIDO_MOVIMENTO (FK_PGTO_IND_FUNCIONARIO,FK_TIPO_RESTITUICAO_PGTO_IND, NR_ANO_COMPETENCIA, NR_MES_COMPETENCIA)"
            glbSQL = glbSQL & " With (FILLFACTOR = 95)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' A failure here is only logged; this function still returns True afterward.
            subAtualizarFuncaoFC_SLD_RESTITUICAO_PGTO()

        End If
        AtualizaTabelasTipoPagamentoIndevido = True

    End Function

    ''' <summary>
    ''' Replaces the body of the existing SQL Server scalar function FC_SLD_RESTITUICAO_PGTO; ALTER
    ''' FUNCTION fails if the function does not exist. The new version adds a restitution type
    ''' parameter. The balance is the last adjusted prior balance, plus undue payments from the
    ''' latest adjustment through the current month, minus restitutions from that adjustment through
    ''' the previous month. When no employee record matches, the result is 0.
    ''' </summary>
    Public Sub subAtualizarFuncaoFC_SLD_RESTITUICAO_PGTO()

        glbSQL = ""
        glbSQL = glbSQL & " ALTER FUNCTION dbo.FC_SLD_RESTITUICAO_PGTO (  "
        glbSQL = glbSQL & "     @PARCDMATRICULA AS INTEGER  "
        glbSQL = glbSQL & "     ,@PARSQCONTRATO AS SMALLINT  "
        glbSQL = glbSQL & "     ,@PARNRANO AS SMALLINT  "
        glbSQL = glbSQL & "     ,@PARNRMES AS SMALLINT  "
        glbSQL = glbSQL & "     ,@FK_TIPO_RESTITUICAO_PGTO_IND AS BIGINT  "
        glbSQL = glbSQL & "     )  "
        glbSQL = glbSQL & " RETURNS MONEY  "
        glbSQL = glbSQL & " AS  "
        glbSQL = glbSQL & " BEGIN  "
        glbSQL = glbSQL & "     DECLARE @LOCDTCOMPETENCIAATUAL AS DATETIME  "
        glbSQL = glbSQL & "     DECLARE @LOCVLSALDOATUAL AS MONEY  "
        glbSQL = glbSQL & "   "
        ' Builds the competence date as month/01/year. For example, 5 and 2015 give '5/01/2015',
        ' which the cast reads as the first day of that month under a month-first date setting.
        glbSQL = glbSQL & "     SELECT @LOCDTCOMPETENCIAATUAL = CAST(CAST(@PARNRMES AS VARCHAR(2)) + '/01/' + CAST(@PARNRANO AS VARCHAR(4)) AS DATETIME)  "
        glbSQL = glbSQL & "   "
        ' Worked example for 05/2015, assuming adjustment rows carry no payment or restitution
        ' amount. An adjustment of 1000 in 03/2015, undue payments of 200 in 04/2015 and 100 in
        ' 05/2015, and restitutions of 50 in 04/2015 and 30 in 05/2015 give 1000 + 300 - 50 =
        ' 1250. The 30 is left out because restitutions stop at the previous month.
        glbSQL = glbSQL & "     SELECT @LOCVLSALDOATUAL = COALESCE((  "
        'ID: 2014-09-10
        'DESC : inclusão do filtro do FK_TIPO_RESTITUICAO_PGTO_IND
        glbSQL = glbSQL & "                 SELECT VL_SALDO_ATUAL = (VL_SALDO_ANTERIOR + VL_MOVIMENTO)  "
        glbSQL = glbSQL & "                 FROM (  "
        glbSQL = glbSQL & "                     SELECT COALESCE((  "
        ' Takes the adjustment value of the most recent movement flagged FL_AJUSTE_SALDO_ANTERIOR
        ' = -1 at or before the competence date. With no such movement the prior balance is 0.
        glbSQL = glbSQL & "                                 SELECT TOP 1 VL_AJUSTE_SALDO_ANTERIOR  "
        glbSQL = glbSQL & "                                 FROM (  "
        glbSQL = glbSQL & "                                     SELECT *  "
        glbSQL = glbSQL & "                                     FROM PAGAMENTO_INDEVIDO_MOVIMENTO  "
        glbSQL = glbSQL & "                                     WHERE FL_AJUSTE_SALDO_ANTERIOR = - 1  "
        glbSQL = glbSQL & "                                     ) AS SALDOANTERIORTEMP  "
        glbSQL = glbSQL & "                                 WHERE SALDOANTERIORTEMP.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID  "
        glbSQL = glbSQL & "                                 AND PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
        glbSQL = glbSQL & "                                     AND DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) <= @LOCDTCOMPETENCIAATUAL  "
        glbSQL = glbSQL & "                                 ORDER BY DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) DESC  "
        glbSQL = glbSQL & "                                 ), 0) AS VL_SALDO_ANTERIOR  "
        glbSQL = glbSQL & "                         ,(  "
        glbSQL = glbSQL & "                             SELECT (  "
        glbSQL = glbSQL & "                                     (  "
        glbSQL = glbSQL & "                                         SELECT coalesce(sum(VL_PAGAMENTO_INDEVIDO), 0) AS VL_PAGAMENTO_INDEVIDO  "
        glbSQL = glbSQL & "                                         FROM PAGAMENTO_INDEVIDO_MOVIMENTO PIM  "
        glbSQL = glbSQL & "                                             ,PAGAMENTO_INDEVIDO_FUNCIONARIO PIF  "
        glbSQL = glbSQL & "                                         WHERE PIM.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
        glbSQL = glbSQL & "                                             AND PIF.pkid = PAGAMENTO_INDEVIDO_FUNCIONARIO.pkid  "
        glbSQL = glbSQL & "                                             AND PIF.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
        glbSQL = glbSQL & "                                             AND PIM.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "

        ' The summing window starts at the latest adjustment strictly before the competence month,
        ' or at 1900-01-01 when there is none. So with no adjustment, all history up to the
        ' current month counts.
        glbSQL = glbSQL & "                                             AND DBO.Fc_converte_mmaaaa_data(PIM.NR_MES_COMPETENCIA, PIM.NR_ANO_COMPETENCIA) BETWEEN COALESCE((  "
        glbSQL = glbSQL & "                                                             SELECT Max(DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA))  "
        glbSQL = glbSQL & "                                                             FROM PAGAMENTO_INDEVIDO_MOVIMENTO AS MOVIMENTO_AJUSTE_SALDO  "
        glbSQL = glbSQL & "                                                             WHERE MOVIMENTO_AJUSTE_SALDO.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
        glbSQL = glbSQL & "                                                                 AND MOVIMENTO_AJUSTE_SALDO.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
        glbSQL = glbSQL & "                                                                 AND MOVIMENTO_AJUSTE_SALDO.FL_AJUSTE_SALDO_ANTERIOR = - 1  "
        glbSQL = glbSQL & "                                                                 AND DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA) < @LOCDTCOMPETENCIAATUAL  "
        glbSQL = glbSQL & "                                                             ), Cast('01/01/1900' AS DATETIME))  "
        glbSQL = glbSQL & "                                                 AND @LOCDTCOMPETENCIAATUAL  "
        glbSQL = glbSQL & "                                         ) - (  "
        glbSQL = glbSQL & "                                         SELECT coalesce(sum(VL_RESTITUICAO), 0) AS vl_restituicao  "
        glbSQL = glbSQL & "                                         FROM PAGAMENTO_INDEVIDO_MOVIMENTO PIM  "
        glbSQL = glbSQL & "                                             ,PAGAMENTO_INDEVIDO_FUNCIONARIO pif  "
        glbSQL = glbSQL & "                                         WHERE PIM.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
        glbSQL = glbSQL & "                                             AND PIF.pkid = PAGAMENTO_INDEVIDO_FUNCIONARIO.pkid  "
        glbSQL = glbSQL & "                                             AND PIF.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
        glbSQL = glbSQL & "                                             AND PIM.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "

        glbSQL = glbSQL & "                                             AND DBO.Fc_converte_mmaaaa_data(PIM.NR_MES_COMPETENCIA, PIM.NR_ANO_COMPETENCIA) BETWEEN COALESCE((  "
        glbSQL = glbSQL & "                                                             SELECT Max(DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA))  "
        glbSQL = glbSQL & "                                                             FROM PAGAMENTO_INDEVIDO_MOVIMENTO AS MOVIMENTO_AJUSTE_SALDO  "
        glbSQL = glbSQL & "                                                             WHERE MOVIMENTO_AJUSTE_SALDO.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
        glbSQL = glbSQL & "                                                                 AND MOVIMENTO_AJUSTE_SALDO.FL_AJUSTE_SALDO_ANTERIOR = - 1  "
        glbSQL = glbSQL & "                                                                 AND DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA) < @LOCDTCOMPETENCIAATUAL  "
        glbSQL = glbSQL & "                                                             ), Cast('01/01/1900' AS DATETIME))  "
        ' Restitutions use the same window start but end one month earlier, through dateadd.
        glbSQL = glbSQL & "                                                 AND dateadd(month, - 1, @LOCDTCOMPETENCIAATUAL)  "
        glbSQL = glbSQL & "                                         )  "
        glbSQL = glbSQL & "                                     )  "
        glbSQL = glbSQL & "                             ) AS VL_MOVIMENTO  "
        glbSQL = glbSQL & "                     FROM PAGAMENTO_INDEVIDO_FUNCIONARIO  "
        ' Relies on the unique index over matricula, contract and type built in
        ' AtualizaTabelasTipoPagamentoIndevido. More than one matching row would make the scalar
        ' subquery raise an error.
        glbSQL = glbSQL & "                     WHERE PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = @PARCDMATRICULA  "
        glbSQL = glbSQL & "                         AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = @PARSQCONTRATO  "
        glbSQL = glbSQL & "                         AND PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
        'fim ID: 2014-09-10
        glbSQL = glbSQL & "                                              "
        glbSQL = glbSQL & "                     ) MOVIMENTO_TEMP  "
        ' The outer COALESCE turns "no matching employee record" into a balance of 0.
        glbSQL = glbSQL & "                 ), CAST(0 AS MONEY))  "
        glbSQL = glbSQL & "   "
        glbSQL = glbSQL & "     RETURN @LOCVLSALDOATUAL  "
        glbSQL = glbSQL & " END  "
        ' Called in this module only from the one-time block of
        ' AtualizaTabelasTipoPagamentoIndevido. It reports failure only through the log.
        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            subTrataErro()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Follows the same check-then-insert pattern as the table row above, adding field 1 of table
    ''' code 11, which points at CONC_CONCURSO. The caller runs it after the table row has been
    ''' handled.
    ''' </summary>
    Private Sub AtualizaMovimentoAtoLegalTipoTabCampo()
        glbSQL = " SELECT * from MovimentoAtoLegalTipoTabCampo  "
        glbSQL = glbSQL & " WHERE cdTabela = 11 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then

        ElseIf glbSnapShot.EOF Then

            glbSQL = " INSERT INTO MovimentoAtoLegalTipoTabCampo (cdTabela, cdCampo, dsCampo, nmCampo, nmDescricaoCampo, nmTabelaOrigem, tpCampo)"
            glbSQL = glbSQL & " values (11, 1, 'Número / Ano Concurso', 'id', 'cdNroAno', 'CONC_CONCURSO', 'N')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If
        End If

    End Sub


    ''' <summary>
    ''' Adds the date columns listed below, a CARGOFUNCAO link, a surrogate ID key and a quota flag
    ''' to CONC_CLASSIFICACAO. Each column has its own existence check, so a run interrupted partway
    ''' finishes the remaining columns next time. Any failed statement logs and exits the sub.
    ''' </summary>
    Private Sub AtualizaConcursoClassificacao()

        'ID: 2016-04-25 - (#93558)
        'DtPedidoProrrogacaoPosse: Date / Prazo do pedido de prorrogação da posse
        'DtPrevistaPosse: Date / Prazo longo máximo para posse
        'DtPrevistaExercicioProrrogado: Date / Prazo para início do exercício após prorogação
        'DtPedidoProrrogacaoExercicio: Date / Pedido de prorrogação de Exercício com nova Data
        'DtOcorrenciaExercicio: Date / Data da Ocorrência do Exercício

        Dim PrimaryKey As String = ""

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtPedidoProrrogacaoPosse", "", 0) Then
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD DtPedidoProrrogacaoPosse DATETIME"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtPrevistaPosse", "", 0) Then
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD DtPrevistaPosse DATETIME"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtPrevistaExercicio", "", 0) Then
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD DtPrevistaExercicio DATETIME"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtPedidoProrrogacaoExercicio", "", 0) Then
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD DtPedidoProrrogacaoExercicio DATETIME"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtPrevistaExercicioProrrogado", "", 0) Then
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD DtPrevistaExercicioProrrogado DATETIME"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtOcorrenciaExercicio", "", 0) Then
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD DtOcorrenciaExercicio DATETIME"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        'END: 2016-04-25

        'ID: 2016-04-25
        'Desc: Adicionar campo ID_CARGOFUNCAO
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "ID_CARGOFUNCAO", " ", 0) Then

            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD ID_CARGOFUNCAO INT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' This foreign key needs CARGOFUNCAO.ID to be a primary or unique key.
            ' AtualizaCargoFuncao sets that up earlier in the caller's order.
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD CONSTRAINT [FK_CONC_CLASSIF-CARGOFUNCAO]       FOREIGN KEY (ID_CARGOFUNCAO) REFERENCES CARGOFUNCAO (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        'END: 2016-04-25

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "ID", " ", 0) Then

            ' Adding an IDENTITY column numbers the existing rows automatically, so ID is filled
            ' before it becomes the primary key.
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD ID int IDENTITY(1,1) NOT NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' Looks up the current primary key's name so it can be dropped, because a table holds
            ' only one primary key. Doubling ] escapes the name inside the bracketed identifier.
            ' An empty name means there is no key to drop.
            PrimaryKey = AuditaNomeChavePrimaria("GP", "CONC_CLASSIFICACAO")
            If PrimaryKey <> "" Then
                glbSQL = "ALTER TABLE CONC_CLASSIFICACAO DROP CONSTRAINT [" & Replace(PrimaryKey, "]", "]]") & "]"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Sub
                End If
            End If

            ' Keeps the old natural key columns unique once the primary key moves to ID.
            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD CONSTRAINT UN_CONCCLASS UNIQUE (cdTipoConcurso, cdNroAno,cdCargo,cdInscricao)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE CONC_CLASSIFICACAO ADD PRIMARY KEY (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        'ID: 2016-04-28 - (#93703)
        'Desc: Adicionar controle de cotas raciais
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_Classificacao", "inCotaRacial", " ", 0) Then
            ' Unlike the other steps, this one runs through supCreateRecordset. The UPDATE that
            ' follows sets 0 on rows left NULL, so existing classifications get a value.
            glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN inCotaRacial SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE CONC_Classificacao set inCotaRacial = 0"
            glbSQL = glbSQL + " where inCotaRacial is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces CARGOFUNCAO's primary key with a new identity column ID, keeping (cdCargo,
    ''' cdFuncao) unique so other tables can reference rows by ID. Returns True when ID already
    ''' exists or when every statement succeeds.
    ''' </summary>
    Private Function AtualizaCargoFuncao() As Boolean

        Dim PrimaryKey As String = ""
        AtualizaCargoFuncao = False

        If Not AuditaBaseDados_AuditaDB("GP", "CARGOFUNCAO", "ID", "L", 1) Then

            glbSQL = "ALTER TABLE CARGOFUNCAO ADD ID int IDENTITY(1,1) NOT NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            PrimaryKey = AuditaNomeChavePrimaria("GP", "CARGOFUNCAO")
            If PrimaryKey <> "" Then
                glbSQL = "ALTER TABLE CARGOFUNCAO DROP CONSTRAINT [" & Replace(PrimaryKey, "]", "]]") & "]"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
            End If

            glbSQL = "ALTER TABLE CARGOFUNCAO ADD CONSTRAINT UN_CARGOFUNCAO UNIQUE (cdCargo, cdFuncao)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' ID was declared NOT NULL when added, which a primary key requires.
            glbSQL = "ALTER TABLE CARGOFUNCAO ADD PRIMARY KEY (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        AtualizaCargoFuncao = True


    End Function

    ''' <summary>
    ''' Performs the same ID key swap for ENTIDADEEXTERNA, keeping CdEntidade unique. It must run
    ''' before AtualizaConcurso, whose foreign key from CONC_CONCURSO references ENTIDADEEXTERNA
    ''' (ID).
    ''' </summary>
    Private Function AtualizaEntidadeExterna() As Boolean

        Dim PrimaryKey As String = ""
        AtualizaEntidadeExterna = False

        If Not AuditaBaseDados_AuditaDB("GP", "ENTIDADEEXTERNA", "ID", "L", 1) Then

            glbSQL = "ALTER TABLE ENTIDADEEXTERNA ADD ID int IDENTITY(1,1) NOT NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            PrimaryKey = AuditaNomeChavePrimaria("GP", "ENTIDADEEXTERNA")
            If PrimaryKey <> "" Then
                glbSQL = "ALTER TABLE ENTIDADEEXTERNA DROP CONSTRAINT [" & Replace(PrimaryKey, "]", "]]") & "]"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
            End If

            glbSQL = "ALTER TABLE ENTIDADEEXTERNA ADD CONSTRAINT UN_ENTIDADEEXTERNA UNIQUE (CdEntidade)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE ENTIDADEEXTERNA ADD PRIMARY KEY (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        AtualizaEntidadeExterna = True


    End Function

    ''' <summary>
    ''' Handles CONC_CARGO and CONC_CONCURSO: surrogate ID keys, the CARGOFUNCAO and ENTIDADEEXTERNA
    ''' links, and the ID_MOV_ATO_LEGAL_TAB column. Each table change is guarded by its own check.
    ''' Returns True when no statement fails.
    ''' </summary>
    Private Function AtualizaConcurso() As Boolean

        Dim PrimaryKey As String = ""
        AtualizaConcurso = False

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CARGO", "ID", "L", 1) Then

            glbSQL = "ALTER TABLE CONC_CARGO ADD ID int IDENTITY(1,1) NOT NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            'ID : 2016-04-01 - #91585
            'Desc : incluir campos no ajuste 82937
            If Not AuditaBaseDados_AuditaDB("GP", "CONC_CARGO", "NrVagasCotaRacial", "", 0) Then
                ' The quota columns sit inside the ID block, so they are checked only on the run
                ' that adds CONC_CARGO.ID. Because the columns allow NULL, existing rows stay
                ' NULL; the DEFAULT applies only to later inserts.
                glbSQL = "ALTER TABLE CONC_CARGO ADD NrVagasCotaRacial FLOAT NULL DEFAULT 0"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
            End If

            If Not AuditaBaseDados_AuditaDB("GP", "CONC_CARGO", "pcVagasCotaRacial", "", 0) Then
                glbSQL = "ALTER TABLE CONC_CARGO ADD pcVagasCotaRacial FLOAT NULL DEFAULT 0"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
            End If

            'ID: 2016-05-17 - #93850
            'Desc: incluir campos para diferenciar classificação por cargo/função
            glbSQL = "ALTER TABLE CONC_CARGO ADD ID_CARGOFUNCAO INT NULL"
            ' Together with the line above, this adds ID_CARGOFUNCAO with an inline foreign key to
            ' CARGOFUNCAO (ID). The column must exist before the unique constraint below, which
            ' includes it.
            glbSQL = glbSQL + " CONSTRAINT [FK_CARGOFUNCAO-CONC_CARG_FUNC] FOREIGN KEY (ID_CARGOFUNCAO) REFERENCES CARGOFUNCAO (ID) "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            PrimaryKey = AuditaNomeChavePrimaria("GP", "CONC_CARGO")
            If PrimaryKey <> "" Then
                glbSQL = "ALTER TABLE CONC_CARGO DROP CONSTRAINT [" & Replace(PrimaryKey, "]", "]]") & "]"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
            End If

            'ID: 2016-05-17 - #93850
            'Desc: alterar chave para também considerar o cargo/função
            glbSQL = "ALTER TABLE CONC_CARGO ADD CONSTRAINT UN_CONC_CARGO UNIQUE (cdTipoConcurso, cdNroAno, cdCargo, CdNivelCargo, ID_CargoFuncao)"
            ' The unique key now includes ID_CargoFuncao, and SQL Server treats NULLs as equal in
            ' unique constraints. Two rows with the same type, year, cargo and level both holding
            ' NULL collide, while values 3 and NULL do not.
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE CONC_CARGO ADD PRIMARY KEY (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If
        ' CONC_CONCURSO gets its link column and foreign key before its own ID swap. The
        ' referenced ENTIDADEEXTERNA.ID was keyed by AtualizaEntidadeExterna.
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "ID_ENTIDADEEXTERNA", "L", 1) Then
            glbSQL = "ALTER TABLE CONC_CONCURSO ADD ID_ENTIDADEEXTERNA INT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE CONC_CONCURSO ADD CONSTRAINT [FK_ENTIDADEEXTERNA-CONCCONC]       FOREIGN KEY (ID_ENTIDADEEXTERNA) REFERENCES ENTIDADEEXTERNA (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "ID", "L", 1) Then

            glbSQL = "ALTER TABLE CONC_CONCURSO ADD ID int IDENTITY(1,1) NOT NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            PrimaryKey = AuditaNomeChavePrimaria("GP", "CONC_CONCURSO")
            If PrimaryKey <> "" Then
                glbSQL = "ALTER TABLE CONC_CONCURSO DROP CONSTRAINT [" & Replace(PrimaryKey, "]", "]]") & "]"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
            End If

            ' Keeps (cdTipoConcurso, cdNroAno) unique once ID becomes the primary key.
            glbSQL = "ALTER TABLE CONC_CONCURSO ADD CONSTRAINT UN_CONC_CONCURSO UNIQUE (cdTipoConcurso, cdNroAno)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE CONC_CONCURSO ADD PRIMARY KEY (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "ID_MOV_ATO_LEGAL_TAB", "L", 1) Then

            ' Added without a foreign key or a default, so existing concursos hold NULL here.
            glbSQL = "ALTER TABLE CONC_CONCURSO ADD ID_MOV_ATO_LEGAL_TAB INT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        AtualizaConcurso = True


    End Function

    ''' <summary>
    ''' Performs the same ID key swap for CONC_CONCURSOFUNCIONARIO, keeping its six-column natural
    ''' key unique. It then adds ID_CARGOFUNCAO with a foreign key to CARGOFUNCAO (ID).
    ''' </summary>
    Private Function AtualizaConcursoFuncionario() As Boolean

        Dim PrimaryKey As String = ""
        AtualizaConcursoFuncionario = False

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSOFUNCIONARIO", "ID", "L", 1) Then

            glbSQL = "ALTER TABLE CONC_CONCURSOFUNCIONARIO ADD ID INT IDENTITY(1,1) NOT NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            PrimaryKey = AuditaNomeChavePrimaria("GP", "CONC_CONCURSOFUNCIONARIO")
            If PrimaryKey <> "" Then
                glbSQL = "ALTER TABLE CONC_CONCURSOFUNCIONARIO DROP CONSTRAINT [" & Replace(PrimaryKey, "]", "]]") & "]"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
            End If

            glbSQL = "ALTER TABLE CONC_CONCURSOFUNCIONARIO ADD CONSTRAINT UN_CONC_CONCURSOFUNCIONARIO    UNIQUE (cdTipoConcurso, cdNroAno, cdCargo, cdInscricao, cdMatricula, sqContrato)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE CONC_CONCURSOFUNCIONARIO ADD PRIMARY KEY (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        ' The column and its constraint share one check. If the column already exists, the
        ' constraint is not checked again.
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSOFUNCIONARIO", "ID_CARGOFUNCAO", "L", 1) Then
            glbSQL = "ALTER TABLE CONC_CONCURSOFUNCIONARIO ADD ID_CARGOFUNCAO INT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            'ID: 16-05-02 - #93315
            'Desc: vincular concurso funcionario com nova tabela cargofuncao
            glbSQL = "ALTER TABLE CONC_CONCURSOFUNCIONARIO ADD CONSTRAINT [FK_CARGOFUNCAO-CONC_CONCURSOFUNC]             FOREIGN KEY (ID_CARGOFUNCAO) REFERENCES CARGOFUNCAO (ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        AtualizaConcursoFuncionario = True

    End Function

    ''' <summary>
    ''' Chooses the trigger upgrade class by the company's state abbreviation. SP, ES and PR have
    ''' their own classes; any other value, including no result from the lookup, uses
    ''' clsTriggerTCE_DBClass. Every choice is used only through AtualizaVersao.
    ''' </summary>
    Private Sub Atualiza_TCE()

        Dim oTriggerTCE As clsTriggerTCE_DB
        Select Case RetornaSiglaUFEmpresa()
            Case "SP"
                oTriggerTCE = New clsTriggerTCESP_Versao
            Case "ES"
                oTriggerTCE = New clsTriggerTCEES_Versao
            Case "PR"
                oTriggerTCE = New clsTriggerTCEPR_Versao
            Case Else
                oTriggerTCE = New clsTriggerTCE_DBClass
        End Select

        oTriggerTCE.AtualizaVersao()
        oTriggerTCE = Nothing

    End Sub
    ''' <summary>
    ''' Finds the company's state abbreviation. It reads the first Empresa row joined to its Filial
    ''' in the company database, then looks up sgUF in UnidadeFederacao of the main database by that
    ''' row's cdPais and cdUF. Returns Nothing when a query fails or finds no row.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        Dim oRs As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        ' The condition holds when the lookup succeeds. Under Option Strict Off, the negated True
        ' result is False, which equals 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, oRs)) = 0 Then
            If Not oRs.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                ' The codes are inserted without quotes, so the query expects numeric values.
                glbSQL = glbSQL & " WHERE cdPais = " & oRs("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & oRs("cdUF").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
                End If
                glbSnapShot.Close()
            End If
            oRs.Close()
        End If

    End Function

    ''' <summary>
    ''' Writes the current glbSQL and the Err number and message to locFile. It neither stops nor
    ''' raises, so each caller exits on its own after calling it.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub

End Module
