' Creates missing payroll history tables and reshapes HistoricoTempoServico, building each SQL
' statement in the shared glbSQL and running it through supCreateRecordset. Each subroutine acts
' only when AuditaBaseDados returns False for the table or column it names. The four table subs
' create the table first and then its index, so the index is never attempted if the table creation
' fails. The last sub adds tpMovimento inside a transaction, rebuilds the table's constraints
' around a primary key that includes it, and then classifies the existing rows. Every checked
' failure writes glbSQL, Err.Number and ErrorToString to locFile and sets glbRelatorioCancelado to
' True.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

    Private Sub subAjusta_HIST_TEMPO_SERVICO_PARCELA()
        ' Nothing runs when AuditaBaseDados returns True for HIST_TEMPO_SERVICO_PARCELA, so the
        ' table and its index are only created together.
        If Not AuditaBaseDados("GP", "HIST_TEMPO_SERVICO_PARCELA", "", "", 0) Then
            ' Every column except the identity PKID and IN_SITUACAO is either part of the unique
            ' key below or a FLOAT amount, and the six key columns are all NOT NULL.
            glbSQL = "CREATE TABLE HIST_TEMPO_SERVICO_PARCELA ("
            glbSQL = glbSQL & "PKID                     BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_HIST_TEMPO_SERVICO_PARCELA PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_MATRICULA             INTEGER NOT NULL, "
            glbSQL = glbSQL & "SQ_CONTRATO              SMALLINT NOT NULL, "
            glbSQL = glbSQL & "CD_FAIXA                 SMALLINT NOT NULL, "
            glbSQL = glbSQL & "DT_INICIO_PERIODO        DATETIME NOT NULL, "
            glbSQL = glbSQL & "DT_INICIO_CONCESSAO      DATETIME NOT NULL, "
            glbSQL = glbSQL & "DT_COMPETENCIA           DATETIME NOT NULL, "
            glbSQL = glbSQL & "VL_MENSAL                FLOAT, "
            glbSQL = glbSQL & "NR_HORAS                 FLOAT, "
            glbSQL = glbSQL & "NR_DIAS_ABONO            FLOAT, "
            glbSQL = glbSQL & "VL_MONTANTE              FLOAT, "
            glbSQL = glbSQL & "VL_SALDO                 FLOAT, "
            glbSQL = glbSQL & "VL_PARCELA               FLOAT, "
            glbSQL = glbSQL & "IN_SITUACAO              VARCHAR(1) "
            glbSQL = glbSQL & ")"
            ' On failure the SQL and the error go to locFile and glbRelatorioCancelado is set.
            ' Exit Sub then skips the index, leaving it uncreated.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' The unique key holds one row per contract, faixa, period start, concession start
                ' and competência. For example, matricula 10, contrato 1 and faixa 2 with the same
                ' two start dates can hold one row for each distinct DT_COMPETENCIA, but a second
                ' row for the same competência is rejected.
                glbSQL = "CREATE UNIQUE INDEX UX_HIST_TEMPO_SERVICO_PARCELA_MATRICULA ON HIST_TEMPO_SERVICO_PARCELA "
                glbSQL = glbSQL & "(CD_MATRICULA,SQ_CONTRATO,CD_FAIXA,DT_INICIO_PERIODO,DT_INICIO_CONCESSAO,DT_COMPETENCIA)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This table uses the same create-then-index pattern, but only CD_FAIXA_TEMPO is NOT NULL, so
    ''' rows may leave the matricula, contrato or benefit start empty.
    ''' </summary>
    Private Sub subAjusta_MOVIMENTO_GERACAO_BENEFICIO()
        If Not AuditaBaseDados("GP", "MOVIMENTO_GERACAO_BENEFICIO", "", "", 0) Then
            glbSQL = "CREATE TABLE MOVIMENTO_GERACAO_BENEFICIO ("
            glbSQL = glbSQL & "PKID                     BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_MOVIMENTO_GERACAO_BENEFICIO PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_FAIXA_TEMPO           SMALLINT NOT NULL, "
            glbSQL = glbSQL & "CD_MATRICULA             INTEGER, "
            glbSQL = glbSQL & "SQ_CONTRATO              SMALLINT, "
            glbSQL = glbSQL & "DT_INICIO_BENEFICIO      DATETIME, "
            glbSQL = glbSQL & "NR_PERIODOS_ANTERIORES   SMALLINT "
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' The unique key covers CD_FAIXA_TEMPO, CD_MATRICULA and SQ_CONTRATO. On SQL
                ' Server a unique index treats NULLs as equal, so each faixa can hold only one row
                ' whose matricula and contrato are both NULL.
                glbSQL = "CREATE UNIQUE INDEX UX_MOVIMENTO_GERACAO_BENEFICIO_001 ON MOVIMENTO_GERACAO_BENEFICIO "
                glbSQL = glbSQL & "(CD_FAIXA_TEMPO, CD_MATRICULA, SQ_CONTRATO)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The columns are keyed like HIST_TEMPO_SERVICO_PARCELA without DT_COMPETENCIA. A concession
    ''' therefore has one row here but can have one parcel row per competência there.
    ''' </summary>
    Private Sub subAjusta_HISTORICO_FAIXA_TEMPO_CONCESSAO_REV()
        If Not AuditaBaseDados("GP", "HISTORICO_FAIXA_TEMPO_CONCESSAO_REV", "", "", 0) Then
            glbSQL = "CREATE TABLE HISTORICO_FAIXA_TEMPO_CONCESSAO_REV ("
            glbSQL = glbSQL & "PKID                     BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_HISTORICO_FAIXA_TEMPO_CONCESSAO_REV PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_MATRICULA             INTEGER  NOT NULL, "
            glbSQL = glbSQL & "SQ_CONTRATO              SMALLINT NOT NULL, "
            glbSQL = glbSQL & "CD_FAIXA                 SMALLINT NOT NULL, "
            glbSQL = glbSQL & "DT_INICIO_PERIODO        DATETIME NOT NULL, "
            glbSQL = glbSQL & "DT_INICIO_CONCESSAO      DATETIME NOT NULL, "
            glbSQL = glbSQL & "NR_DIAS_CONCEDIDOS       SMALLINT, "
            glbSQL = glbSQL & "DT_FIM_CONCESSAO         DATETIME, "
            glbSQL = glbSQL & "IN_FORMA_CONCESSAO       VARCHAR(1), "
            glbSQL = glbSQL & "VL_PARCELA               FLOAT "
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' The unique key has five columns, so inserting a second row for the same
                ' contract, faixa, period start and concession start fails.
                glbSQL = "CREATE UNIQUE INDEX UX_HISTORICO_FAIXA_TEMPO_CONCESSAO_REV_MATRICULA ON HISTORICO_FAIXA_TEMPO_CONCESSAO_REV "
                glbSQL = glbSQL & "(CD_MATRICULA, SQ_CONTRATO, CD_FAIXA, DT_INICIO_PERIODO, DT_INICIO_CONCESSAO)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two related tables are created here, each with its own AuditaBaseDados check. A failure in
    ''' the first block exits before the second table is considered.
    ''' </summary>
    Private Sub subAjusta_HISTORICO_TEMPO_SERVICO_REVERSAO()

        If Not AuditaBaseDados("GP", "HISTORICO_TEMPO_SERVICO_REVERSAO", "", "", 0) Then
            glbSQL = "CREATE TABLE HISTORICO_TEMPO_SERVICO_REVERSAO ("
            glbSQL = glbSQL & "PKID                     BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_HISTORICO_TEMPO_SERVICO_REVERSAO PRIMARY KEY (PKID),"
            ' Both CD_PESSOA and the matricula/contrato pair are stored, so a row can be located
            ' either by person or by contract.
            glbSQL = glbSQL & "CD_PESSOA                BIGINT  NOT NULL,  "
            glbSQL = glbSQL & "DT_DE                    DATETIME NOT NULL, "
            glbSQL = glbSQL & "DT_ATE                   DATETIME,  "
            glbSQL = glbSQL & "CD_MATRICULA             INTEGER  NOT NULL,  "
            glbSQL = glbSQL & "SQ_CONTRATO              SMALLINT NOT NULL,  "
            glbSQL = glbSQL & "CD_TIPO_MOVIMENTO        SMALLINT NOT NULL,  "
            glbSQL = glbSQL & "CD_TIPO_EMPRESA          SMALLINT,  "
            glbSQL = glbSQL & "CD_VINCULO_EMPREGATICIO  SMALLINT,  "
            glbSQL = glbSQL & "CD_AGENTE_NOCIVO         SMALLINT,  "
            glbSQL = glbSQL & "NM_CARGO                 VARCHAR(50),  "
            glbSQL = glbSQL & "NM_EMPRESA               VARCHAR(50),  "
            glbSQL = glbSQL & "NR_INSCRICAO             FLOAT,  "
            glbSQL = glbSQL & "TP_INSCRICAO             SMALLINT,  "
            glbSQL = glbSQL & "DS_SITUACAO              VARCHAR(1),  "
            glbSQL = glbSQL & "IN_SITUACAO              SMALLINT  "
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' This index is not declared UNIQUE, so several rows may share person, DT_DE,
                ' contract and movement type.
                glbSQL = "CREATE INDEX UX_HISTORICOTEMPOSERVICO_REVERSAO_Matricula ON HISTORICO_TEMPO_SERVICO_REVERSAO "
                glbSQL = glbSQL & "(CD_PESSOA, DT_DE, CD_MATRICULA, SQ_CONTRATO, CD_TIPO_MOVIMENTO)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        ' This block runs whether or not the reversal table already existed, so the faixa table is
        ' still created when only it is missing.
        If Not AuditaBaseDados("GP", "HISTORICO_TEMPO_SERVICO_REV_FAIXA", "", "", 0) Then
            glbSQL = "CREATE TABLE HISTORICO_TEMPO_SERVICO_REV_FAIXA ("
            glbSQL = glbSQL & "PKID                     BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_HISTORICO_TEMPO_SERVICO_REV_FAIXA PRIMARY KEY (PKID),"
            ' The parent reversal row is referenced only by this column. No FOREIGN KEY constraint
            ' is declared, so the database does not check that the referenced PKID exists.
            glbSQL = glbSQL & "FK_HISTORICO_TEMPO_SERVICO_REVERSAO INTEGER  NOT NULL,  "
            glbSQL = glbSQL & "CD_FAIXA                 SMALLINT,  "
            glbSQL = glbSQL & "IN_SITUACAO              SMALLINT  "
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' This index covers only the parent reference, for fetching all faixa rows of one
                ' reversal.
                glbSQL = "CREATE INDEX UX_HISTORICO_TEMPO_SERVICO_REV_FAIXA_CD ON HISTORICO_TEMPO_SERVICO_REV_FAIXA "
                glbSQL = glbSQL & "(FK_HISTORICO_TEMPO_SERVICO_REVERSAO)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If


    End Sub

    Private Sub subAjusta_HISTORICOTEMPOSERVICO()

        ' Runtime errors and every failure that jumps with GoTo end at Erro_Carga, which rolls
        ' back the transaction opened just below.
        On Error GoTo Erro_Carga

        ' The transaction opens before the column check, so the commit at the end also runs when
        ' there is nothing to change.
        Call supBeginTrans()

        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "tpMovimento", " ", 0) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' NOT NULL with default 0 lets the column be added to a table that already has rows.
            glbSQL = "ALTER TABLE HistoricoTempoServico ADD tpMovimento SMALLINT not NULL default 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then GoTo Erro_Carga

            ' Every existing row is set to 0 so the two classification updates later start from a
            ' single known value.
            glbSQL = "UPDATE HistoricoTempoServico SET tpMovimento = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then GoTo Erro_Carga

            ' Lists the objects whose parent is HistoricoTempoServico, which is how its
            ' constraints are found. The sysindexes join only supplies the table's id.
            glbSQL = "SELECT *"
            glbSQL = glbSQL & " from sysobjects"
            glbSQL = glbSQL & " WHERE parent_obj in"
            glbSQL = glbSQL & " (Select sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.name = 'HistoricoTempoServico')"
            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwSnapShot, glbPlataforma) Then
                ' No child objects were found, so the drop targets come from the table's
                ' sysindexes rows instead. Rows with a Null name are skipped.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()

                    glbSQL = "Select sysindexes.*"
                    glbSQL = glbSQL & " from sysindexes, sysobjects"
                    glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                    glbSQL = glbSQL & " and sysobjects.name = 'HistoricoTempoServico'"
                    If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwSnapShot, glbPlataforma) Then
                        While Not glbSnapShot.EOF
                            If Not IsNull(glbSnapShot!Name.Value) Then
                                glbSQL = "ALTER TABLE HistoricoTempoServico"
                                ' Each name is tried first as a constraint and, if that fails, as
                                ' an index. Doubling a closing bracket keeps the name inside the
                                ' brackets, so a name like a]b becomes [a]]b]. The DROP INDEX
                                ' result is ignored.
                                glbSQL = glbSQL & " DROP CONSTRAINT [" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                                    glbSQL = "DROP INDEX HistoricoTempoServico.[" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                                    supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma)
                                End If
                            End If
                            glbSnapShot.MoveNext()
                        End While
                    End If
                Else
                    ' Each child constraint is dropped the same way. This clears any old primary
                    ' key, because a table can have only one and the new key is added next.
                    Do While Not glbSnapShot.EOF
                        glbSQL = "ALTER TABLE HistoricoTempoServico"
                        glbSQL = glbSQL & " DROP CONSTRAINT [" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then
                            glbSQL = "DROP INDEX HistoricoTempoServico.[" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma)
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                End If
                ' Closes whichever snapshot is open: the child-object list, or the sysindexes list
                ' that replaced it.
                glbSnapShot.Close()


                ' At this point every row has tpMovimento 0, so existing rows must already be
                ' unique on nrSequencia, cdPessoa and dtDe. Otherwise the key cannot be built and
                ' the jump to Erro_Carga rolls everything back.
                glbSQL = "ALTER TABLE HistoricoTempoServico WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoTempoServico PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(nrSequencia,cdPessoa,dtDe,tpMovimento)"
                glbSQL = glbSQL & " ON [PRIMARY]"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then GoTo Erro_Carga

                ' The two default constraints are recreated because the drop loop may have removed
                ' the table's defaults. Their results are not checked, so a failure here does not
                ' cancel the run.
                glbSQL = "ALTER TABLE HistoricoTempoServico ADD CONSTRAINT DEF_NRINS DEFAULT 0 FOR nrInscricao"
                supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma)

                glbSQL = "ALTER TABLE HistoricoTempoServico ADD CONSTRAINT DEF_TPINS DEFAULT 0 FOR tpInscricao"
                supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma)


            End If

            ' This runs even if the constraint query above returned False. A row gets 1 when a
            ' rescission of any contract of the same person has a DtRescisao equal to the row's
            ' dtAte. For example, if person 500 has matricula 12, contrato 1, and that contract's
            ' rescission date equals the row's dtAte, the row becomes 1. A row with a Null dtAte
            ' never matches.
            glbSQL = "Update HistoricoTempoServico"
            glbSQL = glbSQL & " Set HistoricoTempoServico.tpMovimento = 1"
            glbSQL = glbSQL & " WHERE Exists(SELECT Funcionario.cdMatricula, Funcionario.sqContrato FROM HistoricoRescisao,Funcionario"
            glbSQL = glbSQL & " Where Funcionario.cdMatricula = HistoricoRescisao.cdMatricula"
            glbSQL = glbSQL & " And Funcionario.SqContrato = HistoricoRescisao.SqContrato"
            glbSQL = glbSQL & " And Funcionario.CdPessoa = HistoricoTempoServico.cdPessoa"
            glbSQL = glbSQL & " And HistoricoTempoServico.dtAte = HistoricoRescisao.DtRescisao)"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then GoTo Erro_Carga

            ' Every row still at 0 becomes 2, so after this update no existing row keeps 0. Later
            ' inserts that omit the column still get the default 0.
            glbSQL = "Update HistoricoTempoServico"
            glbSQL = glbSQL & " Set HistoricoTempoServico.tpMovimento = 2"
            glbSQL = glbSQL & " where HistoricoTempoServico.tpMovimento = 0"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cwTabela, glbPlataforma) Then GoTo Erro_Carga

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        ' Reached both when the column already existed and after a full successful run.
        Call supCommitTrans()
        Exit Sub

Erro_Carga:
        ' Undoes the column addition, the constraint changes and the updates made inside this
        ' transaction before the failing step is logged.
        Call supRollback()

        ' Logs the last statement held in glbSQL, which is the one that failed when the jump came
        ' from a checked step.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL) : VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
    End Sub

End Module
