' Runs one-off upgrades to the payroll company database. ConvertTimeBandsWithoutAbsenceOption
' builds absence groups from the backup band tables. The two private zzz_ routines fill in
' service-history movement types and band rows. VI_SubDeParaVerbasHomologanet adds a missing
' column. Every statement goes through supCreateRecordset, with dbOptimistic for reads into a
' recordset and dbUpdate for statements that return none. They share the global glbSQL text, the
' snpWork/snpWork1 recordsets and supBeginTrans/supCommitTrans/supRollback, and failures jump to a
' local LB_RejeitaAlteracao label that rolls back.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary

Partial Module SchemaUpgrades2

    ''' <summary>
    ''' For each selected time band, creates up to two new absence groups. One is for its absence
    ''' rows flagged inPerdePeriodo = -1 and one for those flagged inSuspendePeriodo = -1. Each
    ''' group gets a band link row, one day-range row and one item per absence, all inside one
    ''' transaction.
    ''' </summary>
    Public Sub ConvertTimeBandsWithoutAbsenceOption()

        ' Holds the last group code used and grows by one per created group. Being a Short, going
        ' past 32767 raises an error, which the handler turns into a rollback.
        Dim tmpgrupo As Short

        ' Every insert below shares this transaction, so a failure at any band undoes the groups
        ' already created for earlier bands too.
        Call supBeginTrans

        On Error GoTo LB_RejeitaAlteracao
        '-------------------------------------------------------------------------------
        ' Carregando o maior grupo cadastrado
        '-------------------------------------------------------------------------------
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo  from GrupoFaltaAfast"
        ' The coalesce makes the query return one row even on an empty table, so tmpgrupo starts
        ' at 0 there and the first new group gets code 1.
        If Not supCreateRecordset(GlbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOptimistic, glbPlataforma, snpWork) Then GoTo LB_RejeitaAlteracao
        '-------------------------------------------------------------------------------
        ' Carrega maior grupo de falta ou afastamento
        '-------------------------------------------------------------------------------
        If snpWork.RecordCount > 0 Then
            ' New codes continue from the current maximum. If the highest existing cdGrupo is 5,
            ' the groups created below are 6, 7, 8 and so on.
            tmpgrupo = snpWork!MaiorGrupo.Value
        End If
        snpWork.Close()
        '-------------------------------------------------------------------------------
        ' Carrega faixas com opção de marcado como falta ou afastamento -1 
        ' e que não exista o mesmo nos grupos. 
        '-------------------------------------------------------------------------------
        GLBSQL = "Select * from FaixaTempoBackup"
        GLBSQL = GLBSQL & " where ( inApuraFaltasAfastSeparado = -1"
        GLBSQL = GLBSQL & " and not exists (Select FaixaTempoFaltaDiaBackup.cdFaixa from FaixaTempoFaltaDiaBackup,FaixaTempoFaltaBackup"
        GLBSQL = GLBSQL & " where FaixaTempoFaltaDiaBackup.cdFaixa = FaixaTempoFaltaBackup.cdFaixa"
        GLBSQL = GLBSQL & " and FaixaTempoFaltaBackup.cdFaixa = FaixaTempoFaltaDiaBackup.cdFaixa"
        GLBSQL = GLBSQL & " and FaixaTempoFaltaDiaBackup.cdFalta = FaixaTempoFaltaBackup.cdFalta))"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOptimistic, glbPlataforma, snpWork) Then
            GoTo LB_RejeitaAlteracao
        End If
        ' Groups are numbered in band order. With a starting maximum of 5, a band with both loss
        ' and suspension rows gets groups 6 and 7. A following band with only suspension rows gets
        ' 8.
        While Not snpWork.EOF
            '-------------------------------------------------------------------------------
            ' Carrega faixas com opção de marcado como falta ou afastamento -1
            '-------------------------------------------------------------------------------
            glbSQL = "Select * from FaixaTempoFaltaBackup"
            ' cdFaixa is concatenated unquoted, so the value is used as a number in the filter.
            glbSQL = glbSQL & " where cdFaixa = " & snpWork!cdFaixa.Value
            glbSQL = glbSQL & "   and inPerdePeriodo = -1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOptimistic, glbPlataforma, snpWork1) Then
                GoTo LB_RejeitaAlteracao
            End If
            ' A band with no loss rows gets no loss group, and tmpgrupo is not advanced for it.
            If snpWork1.EOF = False Then
                '-------------------------------------------------------------------------------
                ' Cria um novo grupo para a perda do periodo aquisitivo
                '-------------------------------------------------------------------------------
                tmpgrupo = tmpgrupo + 1
                glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & tmpgrupo
                ' supDuplicaAspas doubles quotes in the name before it is wrapped in double
                ' quotes. A band 3 described as X becomes "Tempo de Serviço 3 - X". The suspension
                ' group below gets the same name.
                glbSQL = glbSQL & "," & """" & supDuplicaAspas("Tempo de Serviço " & snpWork!cdFaixa.Value & " - " & snpWork!dsFaixa.Value) & """" & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                    GoTo LB_RejeitaAlteracao
                End If
                '-------------------------------------------------------------------------------
                ' inseri o relacionamento com a tabela 
                '-------------------------------------------------------------------------------
                glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("
                glbSQL = glbSQL & "cdFaixa,"
                glbSQL = glbSQL & "cdGrupo,"
                glbSQL = glbSQL & "inPerdePeriodo,"
                glbSQL = glbSQL & "inSuspendePeriodo"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " Values ("
                glbSQL = glbSQL & snpWork!cdFaixa.Value & ","
                glbSQL = glbSQL & tmpgrupo & ","
                ' This reads the current row of snpWork1 before the item loop below moves it to
                ' EOF, so the statement must stay ahead of that loop. The filter guarantees the
                ' value is -1.
                glbSQL = glbSQL & snpWork1!inPerdePeriodo.Value & ","
                glbSQL = glbSQL & "0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                    GoTo LB_RejeitaAlteracao
                End If
                '-------------------------------------------------------------------------------
                ' insere a quantidade de dias de periodo a tabela
                '-------------------------------------------------------------------------------
                GLBSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                GLBSQL = GLBSQL & " CdGrupo, "
                GLBSQL = GLBSQL & "nrSequencia, "
                GLBSQL = GLBSQL & "NrDiasDe, "
                GLBSQL = GLBSQL & "NrDiasAte, "
                GLBSQL = GLBSQL & "NrDiasTabela)"
                GLBSQL = GLBSQL & "VALUES ("
                GLBSQL = GLBSQL & tmpgrupo & ","
                GLBSQL = GLBSQL & 1 & ","
                GLBSQL = GLBSQL & 1 & ","
                ' Each new group gets exactly one day-range row, sequence 1 from day 1 to 9999
                ' with table value 99999, whatever the band holds.
                GLBSQL = GLBSQL & 9999 & ","
                GLBSQL = GLBSQL & 99999
                GLBSQL = GLBSQL & ")"
                If Not supCreateRecordset(GLBSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                    GoTo LB_RejeitaAlteracao
                End If
                '-------------------------------------------------------------------------------
                ' Inseri falta a tabela de falta 
                '-------------------------------------------------------------------------------
                While snpWork1.EOF = False
                    GLBSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                    GLBSQL = GLBSQL & "CdGrupo, "
                    GLBSQL = GLBSQL & "tpItem, "
                    GLBSQL = GLBSQL & "cdItem, "
                    GLBSQL = GLBSQL & "sqIntervalo, "
                    GLBSQL = GLBSQL & "inNaoAlteraPeriodoFerias)"
                    GLBSQL = GLBSQL & "VALUES ("
                    GLBSQL = GLBSQL & tmpgrupo & ","
                    GLBSQL = GLBSQL & 1 & ","
                    GLBSQL = GLBSQL & snpWork1!cdFalta.Value & ","
                    GLBSQL = GLBSQL & 1 & ","
                    GLBSQL = GLBSQL & "-1"
                    GLBSQL = GLBSQL & ")"
                    If Not supCreateRecordset(GLBSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                        GoTo LB_RejeitaAlteracao
                    End If
                    snpWork1.MoveNext()
                End While
            End If
            ' snpWork1 is closed here because the suspension query below reopens it for the same
            ' band.
            snpWork1.Close()

            '-------------------------------------------------------------------------------
            ' Carrega as faltas com suspensão do contrato de trabalho =  -1 e 
            ' que não estão cadastrada no grupo e na  respectiva tabelas.
            '-------------------------------------------------------------------------------
            glbSQL = "Select * from FaixaTempoFaltaBackup"
            ' The same band is now queried again, this time for its suspension rows. The result is
            ' independent of whether a loss group was created.
            glbSQL = glbSQL & " where cdFaixa = " & snpWork!cdFaixa.Value
            glbSQL = glbSQL & "   and inSuspendePeriodo = -1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOptimistic, glbPlataforma, snpWork1) Then
                GoTo LB_RejeitaAlteracao
            End If
            ' This second group is numbered right after any loss group just created for this band.
            If Not snpWork1.EOF Then
                '-------------------------------------------------------------------------------
                ' Cria um novo grupo para a suspensão do periodo aquisitivo
                '-------------------------------------------------------------------------------
                tmpgrupo = tmpgrupo + 1
                glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & tmpgrupo
                glbSQL = glbSQL & "," & """" & supDuplicaAspas("Tempo de Serviço " & snpWork!cdFaixa.Value & " - " & snpWork!dsFaixa.Value) & """" & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                    GoTo LB_RejeitaAlteracao
                End If
                '-------------------------------------------------------------------------------
                ' inseri o relacionamento com a tabela 
                '-------------------------------------------------------------------------------
                glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("
                glbSQL = glbSQL & "cdFaixa,"
                glbSQL = glbSQL & "cdGrupo,"
                glbSQL = glbSQL & "inPerdePeriodo,"
                glbSQL = glbSQL & "inSuspendePeriodo"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " Values ("
                glbSQL = glbSQL & snpWork!cdFaixa.Value & ","
                glbSQL = glbSQL & tmpgrupo & ","
                ' This link mirrors the loss link with the flags swapped. inPerdePeriodo is fixed
                ' at 0, and inSuspendePeriodo comes from the current row, which is -1 by the
                ' filter.
                glbSQL = glbSQL & "0" & ","
                glbSQL = glbSQL & snpWork1!inSuspendePeriodo.Value
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                    GoTo LB_RejeitaAlteracao
                End If
                '-------------------------------------------------------------------------------
                ' insere a quantidade de dias de periodo a tabela
                '-------------------------------------------------------------------------------
                GLBSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                GLBSQL = GLBSQL & " CdGrupo, "
                GLBSQL = GLBSQL & "nrSequencia, "
                GLBSQL = GLBSQL & "NrDiasDe, "
                GLBSQL = GLBSQL & "NrDiasAte, "
                GLBSQL = GLBSQL & "NrDiasTabela)"
                GLBSQL = GLBSQL & "VALUES ("
                GLBSQL = GLBSQL & tmpgrupo & ","
                GLBSQL = GLBSQL & 1 & ","
                GLBSQL = GLBSQL & 1 & ","
                GLBSQL = GLBSQL & 9999 & ","
                GLBSQL = GLBSQL & 99999
                GLBSQL = GLBSQL & ")"
                If Not supCreateRecordset(GLBSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                    GoTo LB_RejeitaAlteracao
                End If
                '-------------------------------------------------------------------------------
                ' Inseri falta a tabela de falta 
                '-------------------------------------------------------------------------------
                While snpWork1.EOF = False
                    GLBSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                    GLBSQL = GLBSQL & "CdGrupo, "
                    GLBSQL = GLBSQL & "tpItem, "
                    GLBSQL = GLBSQL & "cdItem, "
                    GLBSQL = GLBSQL & "sqIntervalo, "
                    GLBSQL = GLBSQL & "inNaoAlteraPeriodoFerias)"
                    GLBSQL = GLBSQL & "VALUES ("
                    GLBSQL = GLBSQL & tmpgrupo & ","
                    GLBSQL = GLBSQL & 1 & ","
                    GLBSQL = GLBSQL & snpWork1!cdFalta.Value & ","
                    GLBSQL = GLBSQL & 1 & ","
                    GLBSQL = GLBSQL & "-1"
                    GLBSQL = GLBSQL & ")"
                    If Not supCreateRecordset(GLBSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                        GoTo LB_RejeitaAlteracao
                    End If
                    snpWork1.MoveNext()
                End While
            End If
            snpWork1.Close()
            ' The band recordset advances only after both of its child queries are closed, so
            ' snpWork1 is free again for the next band.
            snpWork.MoveNext()
        End While
        snpWork.Close()
        ' The commit happens only once every selected band has been processed.
        Call supCommitTrans()
        Exit Sub

' Rolls back everything inserted since supBeginTrans. The routine returns no value, so
' glbRelatorioCancelado = True is how the failure is reported outward.
LB_RejeitaAlteracao:
        Call supRollback()

        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Gives a movement type and a sequence to service-history rows left at 0. Contracted rows copy
    ''' the type of the matching service row.
    ''' </summary>
    Private Sub zzz_subAjustaTempoAnterior()

        Dim snpVerifica As DAORecordset
        Dim strSQL As String

        On Error GoTo LB_RejeitaAlteracao
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Acts as a probe. The UNION ALL of one row from each table is non-empty if either table
        ' still has a 0 in tpMovimento or nrSequencia. Once the updates below have run, no such
        ' rows remain, so a second run changes nothing.
        glbSQL = "Select top 1 tpmovimento, nrsequencia from HistoricoTempoServico"
        glbSQL = glbSQL & " where (tpMovimento = 0 or nrSequencia = 0 ) "
        glbSQL = glbSQL & " UNION ALL "

        glbSQL = glbSQL & " Select top 1 tpmovimento, nrsequencia from HistoricoTempoServicoContr"
        glbSQL = glbSQL & " where (tpMovimento = 0 or nrSequencia = 0 ) "


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOptimistic, glbPlataforma, snpVerifica) Then GoTo LB_RejeitaAlteracao
        If Not snpVerifica.EOF Then
            ' Sequence 0 becomes 1 in both tables first. The contracted update further down
            ' matches rows on nrSequencia, so pairs that were both 0 still line up.
            strSQL = "Update HistoricoTempoServico"
            strSQL = strSQL & "  SET nrSequencia = 1"
            strSQL = strSQL & "  where nrSequencia = 0"
            If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
            End If
            strSQL = "Update HistoricoTempoServicoContr"
            strSQL = strSQL & "  SET nrSequencia = 1"
            strSQL = strSQL & "  where nrSequencia = 0"
            If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
            End If

            Call supBeginTrans()

            '-----------------------------------------------------------------------------------
            ' Tempo de Servico
            '-----------------------------------------------------------------------------------
            strSQL = "Update HistoricoTempoServico"
            ' Sets type 1 on periods whose dtAte equals a rescission date of any contract of the
            ' same person, joined through Funcionario.CdPessoa. It overwrites whatever type the
            ' row had, not only 0.
            strSQL = strSQL & " Set HistoricoTempoServico.tpMovimento = 1"
            strSQL = strSQL & " WHERE Exists(SELECT Funcionario.cdMatricula, Funcionario.sqContrato FROM HistoricoRescisao,Funcionario"
            strSQL = strSQL & " Where Funcionario.cdMatricula = HistoricoRescisao.cdMatricula"
            strSQL = strSQL & " And Funcionario.SqContrato = HistoricoRescisao.SqContrato"
            strSQL = strSQL & " And Funcionario.CdPessoa = HistoricoTempoServico.cdPessoa"
            strSQL = strSQL & " And HistoricoTempoServico.dtAte = HistoricoRescisao.DtRescisao)"
            If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
            End If
            '-----------------------------------------------------------------------------------
            ' Tempo de servico
            '-----------------------------------------------------------------------------------
            strSQL = "Update HistoricoTempoServico"
            ' Rows still at 0 after the rescission match become type 2. A row already holding
            ' another nonzero type and not matched above keeps it.
            strSQL = strSQL & " Set HistoricoTempoServico.tpMovimento = 2"
            strSQL = strSQL & " where HistoricoTempoServico.tpMovimento = 0"
            If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
            End If
            '-----------------------------------------------------------------------------------
            ' Tempo de Servico Contratado
            '-----------------------------------------------------------------------------------
            strSQL = " Update HistoricoTempoServicoContr"
            ' This update has no WHERE, so every contracted row is rewritten. Its type comes from
            ' a service row with the same person, nrSequencia and dtDe, and TOP 1 picks one when
            ' several match. It has to follow the two service updates so it copies their final 1
            ' or 2 values.
            strSQL = strSQL & "  SET tpMovimento = coalesce((SELECT TOP 1 tpMovimento FROM HistoricoTempoServico"
            strSQL = strSQL & "  Where HistoricoTempoServico.CdPessoa = HistoricoTempoServicoContr.CdPessoa"
            strSQL = strSQL & "  And HistoricoTempoServico.nrSequencia =   HistoricoTempoServicoContr.nrSequencia"
            strSQL = strSQL & "  And HistoricoTempoServico.cdPessoa =   HistoricoTempoServicoContr.cdPessoa"
            strSQL = strSQL & " And HistoricoTempoServico.dtDe =   HistoricoTempoServicoContr.dtDe),0)"
            If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
            End If
            '-----------------------------------------------------------------------------------
            ' Tempo de Servico Contratado
            '-----------------------------------------------------------------------------------
            strSQL = "Update HistoricoTempoServicoContr"
            ' Contracted rows with no matching service row were set to 0 by the coalesce above and
            ' end up as type 2 here. A matched row copying type 1 stays 1.
            strSQL = strSQL & " Set HistoricoTempoServicoContr.tpMovimento = 2"
            strSQL = strSQL & " where HistoricoTempoServicoContr.tpMovimento = 0"
            If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
            End If

            Call supCommitTrans()

        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

LB_RejeitaAlteracao:
        ' Undoes the statements run since supBeginTrans and reports the failure through
        ' glbRelatorioCancelado, as in the conversion above.
        Call supRollback()

        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Adds a band row with CD_FAIXA 0 for contracted service-time rows (inTempoServico = -1) whose
    ''' person, registration and contract have no band rows yet.
    ''' </summary>
    Private Sub zzz_subAjusta_HISTORICO_TEMPO_SERVICO_CONTR_FAIXA()

        Dim snpVerifica As DAORecordset
        Dim strSQL As String

        On Error GoTo LB_RejeitaAlteracao
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' A one-row probe with the same filter as the insert below, so the transaction is opened
        ' only when there is something to insert.
        glbSQL = "Select top 1 HTSC.* from HISTORICOTEMPOSERVICOCONTR HTSC"
        glbSQL = glbSQL & " Where inTempoServico = -1"
        glbSQL = glbSQL & " AND not exists  (SELECT HTSCF.* FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA  HTSCF"
        glbSQL = glbSQL & "              Where HTSC.cdPessoa = HTSCF.CD_PESSOA And HTSC.cdMatricula = HTSCF.CD_MATRICULA"
        glbSQL = glbSQL & "              AND HTSC.SQCONTRATO = HTSCF.SQ_CONTRATO )"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOptimistic, glbPlataforma, snpVerifica) Then GoTo LB_RejeitaAlteracao

        If Not snpVerifica.EOF Then
            Call supBeginTrans()
            ' The INSERT has no column list, so the select values go in by position. The table's
            ' column order must match CD_PESSOA, DT_DE, CD_MATRICULA, SQ_CONTRATO,
            ' CD_TIPO_MOVIMENTO, CD_FAIXA, IN_SITUACAO.
            strSQL = "INSERT INTO HISTORICO_TEMPO_SERVICO_CONTR_FAIXA"
            strSQL = strSQL & "  SELECT DISTINCT HistoricoTempoServicoContr.CdPessoa As CD_PESSOA,"
            strSQL = strSQL & "  HistoricoTempoServicoContr.DtDe As DT_DE,"
            strSQL = strSQL & "  HistoricoTempoServicoContr.cdMatricula As CD_MATRICULA,"
            strSQL = strSQL & "  HistoricoTempoServicoContr.sqContrato As SQ_CONTRATO,"
            strSQL = strSQL & "  HistoricoTempoServicoContr.tpMovimento As CD_TIPO_MOVIMENTO,"
            strSQL = strSQL & "  0 As CD_FAIXA,"
            strSQL = strSQL & "  0 As IN_SITUACAO"
            strSQL = strSQL & "  From HistoricoTempoServicoContr"
            strSQL = strSQL & "  Where HistoricoTempoServicoContr.inTempoServico = -1"
            ' The not-exists test ignores DT_DE. A contract that already has any band row gets
            ' nothing new, even for other start dates. DISTINCT collapses duplicate source rows
            ' into one.
            strSQL = strSQL & "  AND not exists  (SELECT HTSCF.* FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA  HTSCF"
            strSQL = strSQL & "  Where HistoricoTempoServicoContr.cdPessoa = HTSCF.CD_PESSOA And HistoricoTempoServicoContr.cdMatricula = HTSCF.CD_MATRICULA"
            strSQL = strSQL & "  AND HistoricoTempoServicoContr.SQCONTRATO = HTSCF.SQ_CONTRATO )"

            If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
            End If
            Call supCommitTrans()

        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault


        Exit Sub

' This handler rolls back but, unlike the other two, leaves glbRelatorioCancelado unchanged.
LB_RejeitaAlteracao:
        Call supRollback()

    End Sub

    ''' <summary>
    ''' Adds the operacaoVerba column to DeParaVerbasHomologanet when the table is present and the
    ''' column is not.
    ''' </summary>
    Public Sub VI_SubDeParaVerbasHomologanet()

        ' --- Verifica campo na tabela.
        If AuditaBaseDados_AuditaDB("GP", "DeParaVerbasHomologanet", "", "", 0) Then

            ' The column is added only when the table-level audit call returns True and the
            ' column-level one returns False. The new VARCHAR(1) column has no default, so
            ' existing rows hold NULL in it.
            If Not AuditaBaseDados_AuditaDB("GP", "DeParaVerbasHomologanet", "OperacaoVerba", "", 0) Then

                ' --- Atribui sql.
                glbSQL = "ALTER TABLE DeParaVerbasHomologanet ADD operacaoVerba VARCHAR(1) "

                ' --- Executa sql.
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUpdate, glbPlataforma) Then
                End If

            End If

        End If

    End Sub

End Module
