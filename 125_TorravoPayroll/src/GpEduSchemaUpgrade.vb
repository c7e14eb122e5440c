' Upgrades a company's SQL Server database to schema level 5140900 by adding a set of GPEDU
' tables. AtualizaVersao5140900 first rebuilds the primary keys of CARGO, FUNCIONARIO and VERBA
' under their existing constraint names, then calls one creation routine per GPEDU table, and
' finally passes 5140900 to supAtualizaVersao and AtualizaVersaoEmpresa. Each creation routine
' builds its table only when AuditaBaseDados returns False for that table name, then adds a unique
' index and, for three tables, a cascading foreign key to CARGO, VERBA or FUNCIONARIO. Every
' statement is assembled in the shared glbSQL and run through supCreateRecordset, and creation
' failures are written to locFile and flagged in glbRelatorioCancelado instead of being raised.
Imports SULibrary
Imports VBLibrary

Module GpEduSchemaUpgrade

    ''' <summary>
    ''' Entry point for this schema step: the key rebuild, the ten table creations and the version
    ''' calls run in this fixed order.
    ''' </summary>
    Public Sub AtualizaVersao5140900()
        ' Any runtime error raised here, or inside a called routine that has no handler of its own
        ' (subAcertaIndices has none), jumps to L0 and skips every step still to come.
        On Error GoTo L0

        ' Must run before the table creations, because SQL Server only accepts a foreign key whose
        ' referenced columns carry a primary key or unique constraint. GPEDUCARGOS, GPEDUVERBAS
        ' and GPEDUFUNCIONARIOEXPORTACAO reference CARGO, VERBA and FUNCIONARIO.
        Call subAcertaIndices()

        ' The creation routines report SQL failures through glbRelatorioCancelado and return
        ' normally, so a failure in one table does not stop the calls that follow. None of their
        ' foreign keys point at another GPEDU table, so their order among themselves is not
        ' required by these constraints.
        Call subCriaTabela_GPEDUCARGOS()
        Call subCriaTabela_GPEDUFUNCIONARIO()
        Call subCriaTabela_GPEDUFUNCIONARIOESCALA()
        Call subCriaTabela_GPEDUFUNCIONARIOEXPORTACAO()
        Call subCriaTabela_GPEDUHISTORICOFUNCIONARIO()
        Call subCriaTabela_GPEDUHISTORICOMOVIMENTO()
        Call subCriaTabela_GPEDUMOVIMENTO()
        Call subCriaTabela_GPEDUPARAMETROS()
        Call subCriaTabela_GPEDUPESSOA()
        Call subCriaTabela_GPEDUVERBAS()

        '---------------------------------------------------------
        If supAtualizaVersao(5140900, 5140900) Then
            ' AtualizaVersaoEmpresa is reached only after supAtualizaVersao returns True, because
            ' the Ifs are nested.
            If AtualizaVersaoEmpresa(5140900, 5140900) Then
                ' This is the only normal exit. If either call returns False, control falls
                ' through to L0 and the translated error message is shown, the same path a raised
                ' error takes.
                Exit Sub
            End If
        End If
        '---------------------------------------------------------
L0:     MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
        '---------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Re-creates the primary keys of CARGO, FUNCIONARIO and VERBA as nonclustered constraints on
    ''' CdCargo, (cdMatricula, SqContrato) and CdVerba. It first looks up each table's current key
    ''' name so the rebuilt constraint keeps it.
    ''' </summary>
    Public Sub subAcertaIndices()
        ' Fallback constraint names, kept when a lookup fails or finds no primary key on the
        ' table.
        Dim locPK_VERBA As String = "IDX_PK_VERBA_01"
        Dim locPK_CARGO As String = "IDX_PK_CARGO_01"
        Dim locPK_FUNCIONARIO As String = "IDX_PK_FUNC_01"
        ' One recordset variable is reused for all three lookups; each successful call replaces it
        ' before it is read.
        Dim locRs As DAORecordset

        ' Finds the PK-type object whose parent is the table named VERBA. The upper() comparison
        ' ignores case, and top 1 picks a single id if several objects share the name.
        glbSQL = "select name " & _
                 "from sysobjects " & _
                 "where xtype = 'PK' " & _
                      "and parent_obj = (select top 1 id from sysobjects where upper(name) = 'VERBA')"
        ' The name is overwritten only when the query succeeds and returns a row. Otherwise
        ' locPK_VERBA keeps its default.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, locRs) Then
            If Not locRs.EOF Then
                locPK_VERBA = locRs!Name.Value
            End If
        End If

        glbSQL = "select name " & _
                 "from sysobjects " & _
                 "where xtype = 'PK' " & _
                      "and parent_obj = (select top 1 id from sysobjects where upper(name) = 'CARGO')"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, locRs) Then
            If Not locRs.EOF Then
                locPK_CARGO = locRs!Name.Value
            End If
        End If

        glbSQL = "select name " & _
                 "from sysobjects " & _
                 "where xtype = 'PK' " & _
                      "and parent_obj = (select top 1 id from sysobjects where upper(name) = 'FUNCIONARIO')"
        ' Same lookup for FUNCIONARIO, whose key is rebuilt below over two columns.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, locRs) Then
            If Not locRs.EOF Then
                locPK_FUNCIONARIO = locRs!Name.Value
            End If
        End If

        '-----------------------------------------------------------------
        glbSQL = "DROP INDEX [" & Replace(locPK_CARGO, "]", "]]") & "] ON CARGO WITH ( ONLINE = OFF )"
        ' The result of the drop is not acted on, so the ADD CONSTRAINT below is attempted whether
        ' or not the drop succeeded.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = False Then
        End If

        ' Doubling each ] keeps the name a single bracketed identifier; for example a stored name
        ' PK]A becomes [PK]]A]. NONCLUSTERED means the key does not decide physical row order, and
        ' FILLFACTOR = 80 leaves about 20% free space on each leaf page when the index is built.
        glbSQL = "ALTER TABLE [dbo].[CARGO] " & _
                 "ADD CONSTRAINT [" & Replace(locPK_CARGO, "]", "]]") & "] PRIMARY KEY NONCLUSTERED " & _
                 "([CdCargo] ASC)WITH " & _
                 "(PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, " & _
                 "IGNORE_DUP_KEY = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) " & _
                 "ON [PRIMARY]"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = False Then
        End If

        '-----------------------------------------------------------------
        glbSQL = "DROP INDEX [" & Replace(locPK_FUNCIONARIO, "]", "]]") & "] ON FUNCIONARIO WITH ( ONLINE = OFF )"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = False Then
        End If

        ' Column order (cdMatricula, SqContrato) matches the two-column foreign key that
        ' GPEDUFUNCIONARIOEXPORTACAO declares against this table.
        glbSQL = "ALTER TABLE [dbo].[FUNCIONARIO] " & _
                 "ADD CONSTRAINT [" & Replace(locPK_FUNCIONARIO, "]", "]]") & "] PRIMARY KEY NONCLUSTERED " & _
                 "([cdMatricula] ASC,   " & _
                   "[SqContrato] ASC)WITH " & _
                 "(PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, " & _
                 "IGNORE_DUP_KEY = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) " & _
                 "ON [PRIMARY]"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = False Then
        End If

        '-----------------------------------------------------------------
        glbSQL = "DROP INDEX [" & Replace(locPK_VERBA, "]", "]]") & "] ON VERBA WITH ( ONLINE = OFF )"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = False Then
        End If

        ' CdVerba is the column GPEDUVERBAS references.
        glbSQL = "ALTER TABLE [dbo].[VERBA] " & _
                 "ADD CONSTRAINT [" & Replace(locPK_VERBA, "]", "]]") & "] PRIMARY KEY NONCLUSTERED " & _
                 "([CdVerba] ASC)WITH " & _
                 "(PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, " & _
                 "IGNORE_DUP_KEY = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) " & _
                 "ON [PRIMARY]"
        ' As with the other statements here, the outcome is discarded and the Sub returns no
        ' status to its caller.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = False Then
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUHISTORICOMOVIMENTO and its unique index. If table creation fails, the error is
    ''' logged and the index is skipped.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUHISTORICOMOVIMENTO()
        If Not AuditaBaseDados("GP", "GPEDUHISTORICOMOVIMENTO", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUHISTORICOMOVIMENTO ("
            ' PKID is an identity surrogate key starting at 1 and increasing by 1. Every other
            ' column is nullable, so the unique index below is the only rule on the business
            ' fields.
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUHISTORICOMOVIMENTO PRIMARY KEY (PKID),"
            glbSQL &= "CD_MATRICULA INTEGER, "
            glbSQL &= "SQ_CONTRATO SMALLINT, "
            glbSQL &= "CD_VERBA SMALLINT, "
            glbSQL &= "TP_CALCULO SMALLINT, "
            glbSQL &= "DT_MOVIMENTO DATETIME, "
            glbSQL &= "NR_OCORRENCIA SMALLINT, "
            glbSQL &= "DT_INICIO_VALIDADE DATETIME, "
            glbSQL &= "DT_FIM_VALIDADE DATETIME, "
            glbSQL &= "VL_MOVIMENTO FLOAT, "
            glbSQL &= "DT_ATUALIZACAO DATETIME"
            glbSQL &= ")"
            ' On failure, the statement still held in glbSQL and the current error are written to
            ' locFile. The cancel flag is set and the Sub returns, so no index is built on a table
            ' that does not exist.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Index names are scoped per table in SQL Server, so this name can also be used on
            ' GPEDUMOVIMENTO. Because DT_ATUALIZACAO is part of the key, two rows identical except
            ' for their update time are both accepted.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_MOVIMENTO ON GPEDUHISTORICOMOVIMENTO "
            glbSQL &= "(CD_MATRICULA, SQ_CONTRATO, CD_VERBA, TP_CALCULO, DT_MOVIMENTO, DT_ATUALIZACAO)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUHISTORICOFUNCIONARIO and its unique index, following the same create, log, flag
    ''' and return pattern.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUHISTORICOFUNCIONARIO()
        If Not AuditaBaseDados("GP", "GPEDUHISTORICOFUNCIONARIO", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUHISTORICOFUNCIONARIO ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUHISTORICOFUNCIONARIO PRIMARY KEY (PKID),"
            glbSQL &= "CD_MATRICULA INTEGER, "
            glbSQL &= "SQ_CONTRATO SMALLINT, "
            glbSQL &= "TP_EXPORTACAO SMALLINT, "
            glbSQL &= "DT_HISTORICO DATETIME, "
            glbSQL &= "CD_PESSOA INTEGER"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Allows one history row per contract, export type and history date. A second row with
            ' the same four values is rejected.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_HISTORICOFUNCIONARIOEXPORTACAO ON GPEDUHISTORICOFUNCIONARIO "
            glbSQL &= "(CD_MATRICULA, SQ_CONTRATO, TP_EXPORTACAO, DT_HISTORICO)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUFUNCIONARIOEXPORTACAO, then its unique index, then a foreign key to
    ''' FUNCIONARIO. Each step runs only if the previous one succeeded.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUFUNCIONARIOEXPORTACAO()
        If Not AuditaBaseDados("GP", "GPEDUFUNCIONARIOEXPORTACAO", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUFUNCIONARIOEXPORTACAO ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUFUNCIONARIOEXPORTACAO PRIMARY KEY (PKID),"
            glbSQL &= "CD_MATRICULA INTEGER, "
            glbSQL &= "SQ_CONTRATO SMALLINT, "
            glbSQL &= "TP_MOVIMENTO SMALLINT, "
            glbSQL &= "DT_MOVIMENTO DATETIME, "
            glbSQL &= "IN_EXPORTACAO SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' DT_MOVIMENTO is not in the key, so each (CD_MATRICULA, SQ_CONTRATO, TP_MOVIMENTO)
            ' can hold only one row. A later date for the same movement type has to update that
            ' row, because inserting a new one fails.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_FUNCIONARIOEXPORTACAO ON GPEDUFUNCIONARIOEXPORTACAO "
            glbSQL &= "(CD_MATRICULA, SQ_CONTRATO, TP_MOVIMENTO)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' Returning here also skips the foreign key below when the index could not be
                ' created.
                Exit Sub
            End If

            ' WITH CHECK validates existing rows, and the table was just created empty. With ON
            ' DELETE CASCADE, deleting a FUNCIONARIO row removes the export rows that carry the
            ' same matricula and contract. This depends on the primary key rebuilt in
            ' subAcertaIndices.
            glbSQL = "        ALTER TABLE GPEDUFUNCIONARIOEXPORTACAO WITH CHECK "
            glbSQL &= "ADD CONSTRAINT FK_GPEDUFUNCIONARIOEXPORTACAO FOREIGN KEY(CD_MATRICULA, SQ_CONTRATO)"
            glbSQL &= " References funcionario(cdMatricula, SqContrato)"
            glbSQL &= " ON DELETE CASCADE "
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUFUNCIONARIOESCALA and its unique index.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUFUNCIONARIOESCALA()
        If Not AuditaBaseDados("GP", "GPEDUFUNCIONARIOESCALA", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUFUNCIONARIOESCALA ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUFUNCIONARIOESCALA PRIMARY KEY (PKID),"
            glbSQL &= "CD_MATRICULA INTEGER, "
            glbSQL &= "SQ_CONTRATO SMALLINT, "
            glbSQL &= "CD_VERBA SMALLINT, "
            glbSQL &= "TP_CALCULO SMALLINT, "
            glbSQL &= "DT_MOVIMENTO DATETIME, "
            glbSQL &= "NR_OCORRENCIA SMALLINT, "
            glbSQL &= "DT_INICIO_VALIDADE DATETIME, "
            glbSQL &= "DT_FIM_VALIDADE DATETIME, "
            glbSQL &= "VL_MOVIMENTO FLOAT, "
            glbSQL &= "IN_INTEGROU SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' NR_OCORRENCIA and the validity dates are outside the key, so two occurrences that
            ' share matricula, contract, verba, calculation type and movement date collide.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_FUNCIONARIOESCALA ON GPEDUFUNCIONARIOESCALA "
            glbSQL &= "(CD_MATRICULA, SQ_CONTRATO, CD_VERBA, TP_CALCULO, DT_MOVIMENTO)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUMOVIMENTO, which has the same movement columns as GPEDUFUNCIONARIOESCALA plus
    ''' DT_COMPETENCIA and IN_EDUSOFT.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUMOVIMENTO()
        If Not AuditaBaseDados("GP", "GPEDUMOVIMENTO", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUMOVIMENTO ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUMOVIMENTO PRIMARY KEY (PKID),"
            glbSQL &= "CD_MATRICULA INTEGER, "
            glbSQL &= "SQ_CONTRATO SMALLINT, "
            glbSQL &= "CD_VERBA SMALLINT, "
            glbSQL &= "TP_CALCULO SMALLINT, "
            glbSQL &= "DT_MOVIMENTO DATETIME, "
            glbSQL &= "NR_OCORRENCIA SMALLINT, "
            glbSQL &= "DT_INICIO_VALIDADE DATETIME, "
            glbSQL &= "DT_FIM_VALIDADE DATETIME, "
            glbSQL &= "VL_MOVIMENTO FLOAT, "
            glbSQL &= "DT_COMPETENCIA DATETIME, "
            glbSQL &= "IN_EDUSOFT SMALLINT, "
            glbSQL &= "IN_INTEGROU SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' DT_COMPETENCIA is added to the key, so the same movement may appear once for each
            ' competence date.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_MOVIMENTO ON GPEDUMOVIMENTO "
            glbSQL &= "(CD_MATRICULA, SQ_CONTRATO, CD_VERBA, TP_CALCULO, DT_MOVIMENTO, DT_COMPETENCIA)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUCARGOS, then a unique index on CD_CARGO, then a cascading foreign key to CARGO.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUCARGOS()
        If Not AuditaBaseDados("GP", "GPEDUCARGOS", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUCARGOS ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUCARGOS PRIMARY KEY (PKID),"
            glbSQL &= "CD_CARGO SMALLINT, "
            glbSQL &= "DS_CARGO VARCHAR(50), "
            glbSQL &= "IN_INTEGROU SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The columns are nullable, and SQL Server unique indexes treat NULLs as equal, so at
            ' most one row may have a NULL CD_CARGO.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_CARGO ON GPEDUCARGOS "
            glbSQL &= "(CD_CARGO)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Needs the CdCargo primary key rebuilt by subAcertaIndices. Deleting a CARGO row
            ' deletes the GPEDUCARGOS row with the same code.
            glbSQL = "        ALTER TABLE GPEDUCARGOS  WITH CHECK "
            glbSQL &= "ADD CONSTRAINT FK_GPEDUCARGOS FOREIGN KEY(CD_CARGO)"
            glbSQL &= " References cargo(cdCargo)"
            glbSQL &= " ON DELETE CASCADE "
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUVERBAS, then a unique index, then a cascading foreign key to VERBA.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUVERBAS()
        If Not AuditaBaseDados("GP", "GPEDUVERBAS", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUVERBAS ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUVERBAS PRIMARY KEY (PKID),"
            glbSQL &= "DT_INICIO_VALIDADE DATETIME, "
            glbSQL &= "CD_VERBA SMALLINT, "
            glbSQL &= "DS_VERBA VARCHAR(50), "
            glbSQL &= "IN_INTEGROU SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The key is the pair (start date, code), so one CD_VERBA can appear once for each
            ' DT_INICIO_VALIDADE; for example, code 10 starting on two different dates gives two
            ' valid rows.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_VERBA ON GPEDUVERBAS "
            glbSQL &= "(DT_INICIO_VALIDADE, CD_VERBA)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The foreign key covers CD_VERBA alone, so deleting a VERBA row removes every dated
            ' row for that code.
            glbSQL = "        ALTER TABLE GPEDUVERBAS  WITH CHECK "
            glbSQL &= "ADD CONSTRAINT FK_GPEDUVERBAS FOREIGN KEY(CD_VERBA)"
            glbSQL &= " References verba(cdVerba)"
            glbSQL &= " ON DELETE CASCADE "
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUFUNCIONARIO with one row per matricula and contract, enforced by the unique
    ''' index below.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUFUNCIONARIO()
        If Not AuditaBaseDados("GP", "GPEDUFUNCIONARIO", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUFUNCIONARIO ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUFUNCIONARIO PRIMARY KEY (PKID),"
            glbSQL &= "CD_MATRICULA INTEGER, "
            glbSQL &= "SQ_CONTRATO SMALLINT, "
            ' Declared FLOAT, the same type as CD_PESSOA in GPEDUPESSOA.
            glbSQL &= "CD_PESSOA FLOAT, "
            glbSQL &= "CD_CARGO SMALLINT, "
            glbSQL &= "CD_LOTACAO VARCHAR(50), "
            glbSQL &= "NM_LOTACAO VARCHAR(50), "
            glbSQL &= "DT_ADMISSAO DATETIME, "
            glbSQL &= "DT_RESCISAO DATETIME, "
            glbSQL &= "DS_EMAIL_COMERCIAL VARCHAR(50), "
            ' This column name contains accented letters and differs from the DT_ATUALIZACAO
            ' spelling used in GPEDUHISTORICOMOVIMENTO, so queries must use exactly this form.
            glbSQL &= "DT_ATUALIZAÇÃO DATETIME, "
            glbSQL &= "IN_INTEGROU SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' No foreign key is declared here, so rows can exist for contracts that are not in
            ' FUNCIONARIO.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_FUNCIONARIO ON GPEDUFUNCIONARIO "
            glbSQL &= "(CD_MATRICULA, SQ_CONTRATO)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUPARAMETROS, whose only key is the PKID identity column, so nothing limits how
    ''' many rows it holds.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUPARAMETROS()
        If Not AuditaBaseDados("GP", "GPEDUPARAMETROS", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUPARAMETROS ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUPARAMETROS PRIMARY KEY (PKID),"
            glbSQL &= "DT_REFERENCIA DATETIME, "
            glbSQL &= "DT_CARGA_INICIAL_GP DATETIME, "
            glbSQL &= "DT_NOVAS_ADMISSOES_GP DATETIME, "
            glbSQL &= "DT_DESLIGAMENTOS_GP DATETIME, "
            glbSQL &= "DT_ALTERACOES_GP DATETIME, "
            glbSQL &= "DT_ULTIMA_ATUALIZACAO_GP DATETIME, "
            glbSQL &= "DT_ULTIMA_ATUALIZACAO_SA DATETIME, "
            glbSQL &= "DT_CORTE DATETIME, "
            glbSQL &= "NR_HORAS_VINCULO_UNICO INTEGER, "
            glbSQL &= "NR_HORAS_VINCULO_MULTIPLO INTEGER, "
            glbSQL &= "NM_RESPONSAVEL_GP VARCHAR(50), "
            glbSQL &= "NM_RESPONSAVEL_SA VARCHAR(50), "
            glbSQL &= "IN_CARGA_INICIAL_SA SMALLINT, "
            glbSQL &= "IN_CARGA_INICIAL_GP SMALLINT"
            glbSQL &= ")"
            ' Table creation is the only step, so a failure just logs the error and sets the flag,
            ' with nothing left to skip.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GPEDUPESSOA, then a unique index on CD_PESSOA.
    ''' </summary>
    Public Sub subCriaTabela_GPEDUPESSOA()
        If Not AuditaBaseDados("GP", "GPEDUPESSOA", "", "", 0) Then
            glbSQL = "CREATE TABLE GPEDUPESSOA ("
            glbSQL &= "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL &= "CONSTRAINT PK_GPEDUPESSOA PRIMARY KEY (PKID),"
            glbSQL &= "CD_PESSOA FLOAT, "
            glbSQL &= "NR_CPF FLOAT, "
            glbSQL &= "NR_IDENTIDADE VARCHAR(14), "
            glbSQL &= "DT_EXPEDICAO_IDENTIDADE DATETIME, "
            glbSQL &= "NM_ORGAO_IDENTIDADE VARCHAR(15), "
            glbSQL &= "SG_UF_IDENTIDADE VARCHAR(2), "
            glbSQL &= "CD_PAIS_IDENTIDADE SMALLINT, "
            glbSQL &= "NM_PESSOA VARCHAR(50), "
            glbSQL &= "DT_NASCIMENTO DATETIME, "
            glbSQL &= "CD_PAIS_NASCIMENTO SMALLINT, "
            glbSQL &= "SG_UF_NASCIMENTO VARCHAR(2), "
            glbSQL &= "CD_CIDADE_NASCIMENTO FLOAT, "
            glbSQL &= "TP_SEXO VARCHAR(1), "
            glbSQL &= "CD_PAIS SMALLINT, "
            glbSQL &= "CD_UF SMALLINT, "
            glbSQL &= "CD_MUNICIPIO FLOAT, "
            glbSQL &= "CD_LOGRADOURO INTEGER, "
            glbSQL &= "NR_SEGMENTO SMALLINT, "
            glbSQL &= "NR_ENDERECO INTEGER, "
            glbSQL &= "DS_COMPL_LOGRADOURO VARCHAR(50), "
            glbSQL &= "DS_ENDERECO VARCHAR(50), "
            glbSQL &= "CD_CEP INTEGER, "
            glbSQL &= "CD_BAIRRO SMALLINT, "
            glbSQL &= "NM_BAIRRO VARCHAR(50), "
            glbSQL &= "NR_FONE VARCHAR(9), "
            glbSQL &= "NR_DDD VARCHAR(5), "
            glbSQL &= "NR_CELULAR VARCHAR(15), "
            glbSQL &= "DS_EMAIL_PESSOAL VARCHAR(50), "
            ' Uses the same accented DT_ATUALIZAÇÃO spelling as GPEDUFUNCIONARIO.
            glbSQL &= "DT_ATUALIZAÇÃO DATETIME, "
            glbSQL &= "IN_INTEGROU SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Allows one row per CD_PESSOA, and, as with any nullable unique key here, at most one
            ' row with a NULL value.
            glbSQL = "CREATE UNIQUE INDEX UX_GPEDU_PESSOA ON GPEDUPESSOA "
            glbSQL &= "(CD_PESSOA)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

End Module
