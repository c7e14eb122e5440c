' Brings the payroll database schema up to date by adding columns to existing tables and creating
' the eSocial_Parametros table, one guarded step at a time. Each step runs only when
' AuditaBaseDados (or AuditaBaseDados_AuditaDB) returns False for the named table and column. It
' then builds the DDL in the shared glbSQL and runs it through supCreateRecordset, against the
' company database or, for eSocial_Parametros, glbDatabase. In the column-adding routines a failed
' statement goes to subTrataErro, which logs glbSQL and the Err details to locFile and sets
' glbRelatorioCancelado, and the routine then stops. The two PeriodoConcessao routines instead
' wrap an add, a NULL backfill and a default constraint in supBeginTrans/supCommitTrans and call
' supRollback on failure.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSetup

    'ALTER TB RESPONSAVEL
    Private Sub subAtualizaTabela_RESPONSAVEL()
        ' Adds NrDDDCelular and NrFoneCelular to RESPONSAVEL in the company database. Each ALTER
        ' runs only when AuditaBaseDados returns False for that table and column, so a repeated
        ' call skips any column the check already reports; the same guard-then-run shape repeats
        ' for every column in this module.
        If Not AuditaBaseDados("GP", "RESPONSAVEL", "NrDDDCelular", "", 0) Then
            ' NOT NULL with DEFAULT ' ' lets the column be added to a table that already has rows:
            ' each existing row is filled with a single space instead of the add being rejected
            ' for a missing value.
            glbSQL = "ALTER TABLE RESPONSAVEL ADD NrDDDCelular VARCHAR(10) NOT NULL DEFAULT ' '"
            ' glbSQL must still hold this statement when subTrataErro runs, because that routine
            ' logs glbSQL as the failing command. Exit Sub stops before NrFoneCelular, so after a
            ' failure only the earlier column exists, and a later run resumes at the missing one
            ' because of the guards.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "RESPONSAVEL", "NrFoneCelular", "", 0) Then
            glbSQL = "ALTER TABLE RESPONSAVEL ADD NrFoneCelular VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    'CRIA TABELA eSocial_PARAMETROS
    Private Sub subCriaTabela_eSocial_PARAMETROS()

        ' Creates eSocial_Parametros when AuditaBaseDados, called with "GPG" and no column name,
        ' returns False. Unlike the other steps, both statements here go to
        ' glbDatabase/glbDataBaseODBC rather than the company database.
        If Not AuditaBaseDados("GPG", "eSocial_Parametros", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_Parametros ("
            ' PKID is generated by the server starting at 1 and rising by 1, so inserts leave it
            ' out.
            glbSQL = glbSQL & " PKID BIGINT IDENTITY(1,1) PRIMARY KEY,"
            glbSQL = glbSQL & " tpInscricao SMALLINT NOT NULL,"
            glbSQL = glbSQL & " nrInscricao FLOAT NOT NULL,"
            ' cdEmpresaAgrupadora has no NOT NULL, so a row may hold NULL there, while the two
            ' inscription columns must always be supplied.
            glbSQL = glbSQL & " cdEmpresaAgrupadora  SMALLINT)"
            ' On failure the method exits before the index step, since the index needs the table
            ' this statement creates.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' The unique index rejects a second row with the same tpInscricao and nrInscricao
            ' pair, e.g. inserting (1, 123) twice fails on the second insert. It is built only
            ' inside the table-creation branch, so when the table already passes the check this
            ' statement is not run.
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Parametros ON eSocial_Parametros (tpInscricao, nrInscricao)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    'ALTER TB LOCAL
    Public Sub subAtualizaTabela_LOCAL_5150102()
        ' Adds two columns to LOCAL; a failure on codFatorRisco exits before utilizaEPC is tried.
        If Not AuditaBaseDados("GP", "LOCAL", "codFatorRisco", "", 0) Then
            ' Nullable with no default, so rows already in LOCAL read NULL in codFatorRisco after
            ' the add.
            glbSQL = "ALTER TABLE LOCAL ADD codFatorRisco VARCHAR(10) NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "LOCAL", "utilizaEPC", "", 0) Then
            ' NOT NULL with DEFAULT 0, so existing rows read 0 after the add, as do later inserts
            ' that omit the column.
            glbSQL = "ALTER TABLE LOCAL ADD utilizaEPC INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    'ALTER TB CARGO
    Public Sub subAtualizaTabela_CARGO_5150102()

        ' Adds five columns to CARGO in a fixed order: the three INT columns default to 0 and the
        ' two VARCHAR ones to ' '. Because each failure exits, a failure on dedicExcl leaves
        ' acumCargo and contagemEsp added and nrDocumentoLegalExtincao and nrLeiCargoExtincao
        ' missing until a later run.
        If Not AuditaBaseDados("GP", "CARGO", "acumCargo", "", 0) Then
            glbSQL = "ALTER TABLE CARGO ADD acumCargo INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "CARGO", "contagemEsp", "", 0) Then
            glbSQL = "ALTER TABLE CARGO ADD contagemEsp INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "CARGO", "dedicExcl", "", 0) Then
            glbSQL = "ALTER TABLE CARGO ADD dedicExcl INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "CARGO", "nrDocumentoLegalExtincao", "", 0) Then
            glbSQL = "ALTER TABLE CARGO ADD nrDocumentoLegalExtincao VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "CARGO", "nrLeiCargoExtincao", "", 0) Then
            glbSQL = "ALTER TABLE CARGO ADD nrLeiCargoExtincao VARCHAR(15) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    'ALTER TB VERBA
    Public Sub subAtualizaTabela_VERBA_5150102()

        ' Adds the VERBA columns in sequence: tp/nr process pairs for CP, IRRF, FGTS and CS, then
        ' the codInc*, rep*, fatorRubr, idEnviar and extDecisao columns. Each pair keeps an INT
        ' type beside a VARCHAR(20) number; INT columns default to 0 and VARCHAR ones to ' ', so
        ' every column before extDecisao is NOT NULL and existing rows take those defaults.
        If Not AuditaBaseDados("GP", "VERBA", "tpProcessoCP", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD tpProcessoCP INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "nrProcessoCP", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD nrProcessoCP VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "tpProcessoIRRF", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD tpProcessoIRRF INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "nrProcessoIRRF", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD nrProcessoIRRF VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "tpProcessoFGTS", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD tpProcessoFGTS INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "nrProcessoFGTS", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD nrProcessoFGTS VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "tpProcessoCS", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD tpProcessoCS INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "nrProcessoCS", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD nrProcessoCS VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "cdNaturezaRubrica", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD cdNaturezaRubrica INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' From here through repResc every column is INT NOT NULL DEFAULT 0, so existing VERBA rows
        ' read 0 in each once it is added.
        If Not AuditaBaseDados("GP", "VERBA", "codIncCP", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD codIncCP INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "codIncIRRF", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD codIncIRRF INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "codIncFGTS", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD codIncFGTS INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "codIncSind", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD codIncSind INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "repDSR", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD repDSR INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "rep13", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD rep13 INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "repFerias", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD repFerias INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "repResc", "", 0) Then
            glbSQL = "ALTER TABLE VERBA ADD repResc INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "fatorRubr", "", 0) Then
            ' fatorRubr is FLOAT, unlike the INT columns around it, so it can hold fractional
            ' values; existing rows start at 0.
            glbSQL = "ALTER TABLE VERBA ADD fatorRubr FLOAT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "idEnviar", "", 0) Then
            ' SMALLINT rather than INT; with DEFAULT 0 every existing row starts at 0.
            glbSQL = "ALTER TABLE VERBA ADD idEnviar SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERBA", "extDecisao", "", 0) Then
            ' Nullable but with DEFAULT 0: under SQL Server rules, rows already in VERBA get NULL
            ' because the add has no WITH VALUES, while later inserts that omit the column get 0.
            glbSQL = "ALTER TABLE VERBA ADD extDecisao INT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    'ALTER TB INSTALACAOFPAS
    Public Sub subAtualizaTabela_INSTALACAOFPAS_5150102()
        ' Adds the tp/cd process column pairs for RAT and FAP to INSTALACAOFPAS; each INT type
        ' column defaults to 0 and each VARCHAR(20) code column to ' '.
        If Not AuditaBaseDados("GP", "INSTALACAOFPAS", "tpProcessoRAT", "", 0) Then
            glbSQL = "ALTER TABLE INSTALACAOFPAS ADD tpProcessoRAT INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "INSTALACAOFPAS", "cdProcessoRAT", "", 0) Then
            glbSQL = "ALTER TABLE INSTALACAOFPAS ADD CdProcessoRAT VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "INSTALACAOFPAS", "tpProcessoFAP", "", 0) Then
            glbSQL = "ALTER TABLE INSTALACAOFPAS ADD TpProcessoFAP INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "INSTALACAOFPAS", "cdProcessoFAP", "", 0) Then
            glbSQL = "ALTER TABLE INSTALACAOFPAS ADD CdProcessoFAP VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    'TIPOFUNDOPREVIDENCIA
    Public Sub subAtualizaTabela_TIPOFUNDOPREVIDENCIA_5150102()
        ' Adds six nullable columns with no defaults to TIPOFUNDOPREVIDENCIA, so existing rows
        ' read NULL in each until set; percSeg, percEnte and percSupl are FLOAT, descSegDif is
        ' VARCHAR(30).
        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "inRPPSprincipal", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA ADD inRPPSprincipal INT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "tpPublAlvo", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA ADD tpPublAlvo INT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "descSegDif", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA ADD descSegDif VARCHAR(30) NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If


        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "percSeg", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA ADD percSeg FLOAT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "percEnte", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA ADD percEnte FLOAT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "percSupl", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA ADD percSupl FLOAT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    Private Sub subAtualizaTabelas_eSocial_CAMPO_ITEM()

    End Sub

    ''' <summary>
    ''' Failure handler for the guarded column and table steps: writes the statement still in
    ''' glbSQL, then the Err number and ErrorToString() text, as two lines to locFile. It returns no
    ''' value; its effect on callers is glbRelatorioCancelado being set to True, after which each
    ''' caller ends.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        ' Err is read after supCreateRecordset returned False, so the logged number and text are
        ' whatever error state that call left behind.
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Adds cdAfastamentoOrigemInterr to PeriodoConcessaoSemRemun as a nullable smallint, backfills
    ''' NULLs with 0 and attaches a named default of 0, all between supBeginTrans and
    ''' supCommitTrans. Failures here call supRollback rather than subTrataErro, so nothing is
    ''' written to locFile and glbRelatorioCancelado is not set.
    ''' </summary>
    Private Sub subAtualizaPeriodoConcessaoSemRemun()
        supBeginTrans()
        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessaoSemRemun", "cdAfastamentoOrigemInterr", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun ADD COLUMN cdAfastamentoOrigemInterr smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                supRollback()
            End If
        End If

        ' Runs on every call, whether or not the column was just added. Only rows still NULL
        ' change: if 3 of 10 rows are NULL, those 3 become 0 and a second call updates none. This
        ' brings old rows in line with the DEFAULT 0 attached next, which applies only to later
        ' inserts.
        glbSQL = "UPDATE PeriodoConcessaoSemRemun SET cdAfastamentoOrigemInterr = 0 WHERE cdAfastamentoOrigemInterr IS NULL"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
            supRollback()
        End If

        ' The default is named DefaultCdAfastOrigemInt and this call passes 640 where the others
        ' pass 128. The If has no body, so whatever this returns, supCommitTrans below still runs.
        glbSQL = "Alter Table PeriodoConcessaoSemRemun ADD CONSTRAINT DefaultCdAfastOrigemInt DEFAULT 0 FOR cdAfastamentoOrigemInterr"
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
        End If
        supCommitTrans()
    End Sub

    ''' <summary>
    ''' Same add-and-backfill sequence for inTemDoisPeriodos on PeriodoConcessao, with supRollback
    ''' on failure, but supCommitTrans comes right after the UPDATE rather than after the
    ''' constraint.
    ''' </summary>
    Private Sub subAtualizaPeriodoConcessao()
        supBeginTrans()
        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessao", "inTemDoisPeriodos", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN inTemDoisPeriodos smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                supRollback()
            End If
        End If

        ' Only NULL rows change, so once every row holds a value a repeated call updates nothing.
        glbSQL = "UPDATE PeriodoConcessao SET inTemDoisPeriodos = 0 WHERE inTemDoisPeriodos IS NULL"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
            supRollback()
        End If
        supCommitTrans()

        ' Issued after supCommitTrans, so it lies outside the transaction opened above; the empty
        ' If means its result leads to no action.
        glbSQL = "Alter Table PeriodoConcessao ADD CONSTRAINT DefaultTemDoisPeriodos DEFAULT 0 FOR inTemDoisPeriodos"
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
        End If
    End Sub


End Module
