' Brings a company database schema up to release 5100100. A driver runs a fixed sequence of schema
' steps and then stamps the version. Each step first asks AuditaBaseDados whether a table or
' column exists, and only then issues DDL or UPDATE text through the shared glbSQL buffer and
' supCreateRecordset. The branches use glbPlataforma: value 2 gets SMALLINT/float/char DDL and a
' named clustered primary-key constraint, value 1 gets CREATE INDEX ... WITH PRIMARY plus a
' TableDefs.Refresh after each change, and any other value gets a plain ALTER TABLE ADD PRIMARY
' KEY. On a failed statement a step writes the SQL and the error to locFile, sets
' glbRelatorioCancelado, and leaves.
Imports SULibrary
Imports VBLibrary

Partial Module AfastamentoIntervaloHistory

    ''' <summary>
    ''' Runs the history rebuild at most once per database and uses a column of InstalacaoGeral as
    ''' the "already done" marker.
    ''' </summary>
    Public Sub AtualizaAfastamentos()

        ' The test looks only at whether the column exists, not at its value. Example: on the
        ' first run the column is missing, so it is added, set to -1 and the rebuild runs. On the
        ' next run the column is found and the whole block is skipped.
        If Not AuditaBaseDados("GP", "InstalacaoGeral", "inAtualizouAfastamentos", " ", 0) Then
            ' Adding the column is the step that makes later runs skip. If this ALTER fails, the
            ' rebuild below does not run and the marker is not created.
            glbSQL = "ALTER TABLE InstalacaoGeral ADD COLUMN inAtualizouAfastamentos SMALLINT"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The result of this UPDATE is not checked. The marker column already exists at this
            ' point, so later runs skip the rebuild either way.
            glbSQL = "UPDATE InstalacaoGeral set inAtualizouAfastamentos = -1"
            supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' Runs only after the marker column has been added, so a failure inside the rebuild
            ' does not cause a retry on the next run.
            SIS_AtualizaHistoricoAfastamentoIntervalos()
        End If
    End Sub

    ''' <summary>
    ''' Runs every schema step for this release in a fixed order and then records version 5100100.
    ''' </summary>
    Public Sub AtualizaVersao5100100()

        ' Reads the reference date into the global glbDtRef before any step runs, so later steps
        ' can read it.
        glbDtRef = LeDataReferencia()

        ' Any runtime error raised in the steps below jumps straight to L0 and skips the version
        ' stamp.
        On Error GoTo L0

        ' Each step runs in turn. A step that fails an SQL statement logs it to locFile, sets
        ' glbRelatorioCancelado and returns, but this sequence still goes on to the next step.
        AtualizaVersaoAnteriorCorretivaEvolutiva()
        AlterTabEmpresa()
        CriaTabelaEmpresaLogotipo()
        AlterTabPessoa()
        AlterTabGeradorCampo()
        AlterTabHistoricoFuncionario()
        AlterTabFuncionario()
        AlterTabFilial()
        AlterTabEntidadeExternaPagamento()
        InsertTipoProcesso()
        CriaTabelaHistoricoLotacaoInfMan()
        CriaTabelaHistoricoCargoInfMan()
        CriaTabelaHistoricoCargoLog()
        CriaTabelaHistoricoLotacaoLog()
        ' The consignable-margin steps come after AtualizaAfastamentos and before AtualizaLocais.
        ' Among themselves they depend on each other's order, as noted in CriaMargemConsignavel.
        AtualizaAfastamentos()
        CriaMargemConsignavel()
        AtualizaLocais()

        ' The sub returns quietly only when both version calls return True. If either returns
        ' False, control falls through into L0 and the message box is shown.
        If supAtualizaVersao(5100100, 5100100) Then
            If AtualizaVersaoEmpresa(5100100, 5100100) Then
                Exit Sub
            End If
        End If

' This point is reached both from On Error and by falling through. In either case the text comes
' from supRetornaErroTraduzido applied to the current Err.
L0:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Resets cdLocalDestino to 0 on every row where dtDesativacaoLocal is null. Rows that have a
    ''' deactivation date keep their value. The statement's result is not checked.
    ''' </summary>
    Private Function AtualizaLocais() As Object

        glbSQL = "UPDATE local"
        glbSQL += " SET cdLocalDestino = 0"
        ' The filter cdLocalDestino <> 0 limits the update to rows that would change. Rows where
        ' cdLocalDestino is null are not matched by <> and are left as they are.
        glbSQL += " WHERE dtDesativacaoLocal Is Null"
        glbSQL += " AND cdLocalDestino <> 0"
        supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    End Function

    ''' <summary>
    ''' Creates or adjusts the margin tables one after another. Each helper sets
    ''' glbRelatorioCancelado on failure, but the calls below do not test that flag before the next
    ''' one runs.
    ''' </summary>
    Public Sub CriaMargemConsignavel()

        'VERIFICA CRIAÇÃO DA TABELA MARGEM CONSIGNAVEL
        Call VerificaCriacaoTabelaMargemConsignavel_5100100()

        'VERIFICA CRIAÇÃO DA TABELA InstalacaoMargemConsignavel
        Call VerificaCriacaoTabelaInstMargemCons_5100100()

        'VERIFICA CRIAÇÃO DA TABELA MargemConsignavelVerbas
        Call VerificaCriacaoTabMargemConsiVerbas_5100100()

        'VERIFICA CRIAÇÃO DA TABELA EntidadeExternaMargem
        Call VerificaCriacaoTabelaEntExternaMargem_5100100()

        'VERIFICA CRIAÇÃO DA TABELA MargemVerbaEntidadeExterna
        Call VerificaCriacaoTabelaVerbaEntExt_5100100()

        'VERIFICA CRIAÇÃO DA TABELA MargemLogImporta
        Call CreateMarginLogImportTable()

        ' Runs after VerificaCriacaoTabelaInstMargemCons_5100100. When that helper left an
        ' existing table in place (one without NrRelatorio), that table may still lack
        ' inOrigemValorConsignado, and the column is added here.
        If Not AuditaBaseDados("GP", "InstalacaoMargemConsignavel", "inOrigemValorConsignado", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoMargemConsignavel ADD COLUMN inOrigemValorConsignado SMALLINT"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                ' A column added by ALTER starts as null in existing rows, so every row is set to
                ' 0 here to give the new column a defined value.
                glbSQL = "UPDATE InstalacaoMargemConsignavel set inOrigemValorConsignado = 0"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes sure MargemConsignavel exists with an NrContrato column. If the table is absent, it
    ''' creates it and then adds a four-column primary key.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaMargemConsignavel_5100100()

        ' Passing " " as the column asks only about the table. Passing a column name asks about
        ' that column, as in the next line.
        If AuditaBaseDados("GP", "MargemConsignavel", " ", " ", 0) Then
            ' An existing table is never rebuilt. Only the missing NrContrato column is added, and
            ' existing rows keep their data.
            If AuditaBaseDados("GP", "MargemConsignavel", "NrContrato", " ", 0) = False Then
                glbSQL = "ALTER TABLE MargemConsignavel ADD NrContrato varchar(30)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If
        Else
            ' Platform 2 gets SMALLINT, float, char and varchar types. The other platforms get
            ' INTEGER, DOUBLE and text(n) for the same columns.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE MargemConsignavel ("
                glbSQL += "CdMatricula float NOT NULL,"
                glbSQL += "SqContrato SMALLINT NOT NULL,"
                glbSQL += "DtCompetencia DATETIME NOT NULL,"
                glbSQL += "DtFimValidade DATETIME NOT NULL,"
                glbSQL += "cdVerba SMALLINT NOT NULL,"
                glbSQL += "Status char(1),"
                glbSQL += "NrContrato varchar (30),"
                glbSQL += "VlMovimento float)"
            Else
                glbSQL = "CREATE TABLE MargemConsignavel ("
                glbSQL += "CdMatricula DOUBLE NOT NULL,"
                glbSQL += "SqContrato INTEGER NOT NULL,"
                glbSQL += "DtCompetencia DATETIME NOT NULL,"
                glbSQL += "DtFimValidade DATETIME NOT NULL,"
                glbSQL += "cdVerba INTEGER NOT NULL,"
                glbSQL += "Status text(1),"
                glbSQL += "NrContrato text(30),"
                glbSQL += "VlMovimento DOUBLE)"
            End If

            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                ' The key is (CdMatricula, SqContrato, DtCompetencia, cdVerba). DtFimValidade is
                ' not part of it, so two rows that differ only in DtFimValidade break the key.
                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON MargemConsignavel"
                    glbSQL = glbSQL & "(CdMatricula,SqContrato,DtCompetencia,cdVerba) WITH PRIMARY"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE MargemConsignavel WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_MargemConsignavel PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(CdMatricula,SqContrato,DtCompetencia,cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE MargemConsignavel " & _
                        "ADD PRIMARY KEY (CdMatricula,SqContrato,DtCompetencia,cdVerba)"
                End If

                ' If the key statement fails, the table already exists without a primary key.
                ' Because the existence check at the top then succeeds, later runs do not try to
                ' add the key again.
                If Not supCreateRecordset(glbSQL, 640&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps InstalacaoMargemConsignavel in a three-column layout. It creates the table when
    ''' absent, and drops and recreates it when an old layout with NrRelatorio is found.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaInstMargemCons_5100100()

        ' There are three cases. If the table is missing, it is created. If it exists and has
        ' NrRelatorio, it is dropped (losing its rows) and recreated. If it exists without
        ' NrRelatorio, the sub exits at once.
        If AuditaBaseDados("GP", "InstalacaoMargemConsignavel", " ", " ", 0) Then
            If AuditaBaseDados("GP", "InstalacaoMargemConsignavel", "NrRelatorio", " ", 0) Then
                glbSQL = "drop table InstalacaoMargemConsignavel"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            Else
                ' An existing table in the current layout is left alone. CriaMargemConsignavel
                ' then adds inOrigemValorConsignado to it if that column is missing.
                Exit Sub
            End If
        End If

        ' No primary key is created for this table on any platform, unlike the other margin
        ' tables.
        If glbPlataforma = 2 Then
            glbSQL = " CREATE TABLE InstalacaoMargemConsignavel ("
            glbSQL += " cdVerbasalarioBase SMALLINT NOT NULL, "
            glbSQL += " cdVerbaPercentual SMALLINT NOT NULL, "
            glbSQL += " inOrigemValorConsignado SMALLINT) "
        Else
            glbSQL = " CREATE TABLE InstalacaoMargemConsignavel ( "
            glbSQL += " cdVerbasalarioBase INTEGER NOT NULL, "
            glbSQL += " cdVerbaPercentual INTEGER NOT NULL, "
            glbSQL += " inOrigemValorConsignado INTEGER) "
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
        End If

        ' On a table that was just created this UPDATE matches no rows. It only fixes values if
        ' rows already exist.
        glbSQL = "UPDATE InstalacaoMargemConsignavel set inOrigemValorConsignado = 0"
        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates MargemConsignavelVerbas with a single cdVerba column as its primary key, so each
    ''' verba code can appear only once. An existing table is never altered.
    ''' </summary>
    Public Sub VerificaCriacaoTabMargemConsiVerbas_5100100()

        If AuditaBaseDados("GP", "MargemConsignavelVerbas", " ", " ", 0) = False Then

            If glbPlataforma = 2 Then
                glbSQL = " CREATE TABLE MargemConsignavelVerbas ("
                glbSQL += " cdVerba SMALLINT NOT NULL) "
            Else
                glbSQL = " CREATE TABLE MargemConsignavelVerbas ( "
                glbSQL += " cdVerba INTEGER NOT NULL) "
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                ' The primary key is added in a separate statement after CREATE TABLE because the
                ' syntax differs per platform. Platform 1 also needs TableDefs refreshed first so
                ' the new table is visible.
                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON MargemConsignavelVerbas "
                    glbSQL = glbSQL & "(cdVerba) WITH PRIMARY"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE MargemConsignavelVerbas WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_MargemConsignavelVerbas PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE MargemConsignavelVerbas ADD PRIMARY KEY (cdVerba)"
                End If

                If Not supCreateRecordset(glbSQL, 640&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates EntidadeExternaMargem keyed by CdEntidade, which allows one row per entity. If the
    ''' table exists, its columns are not checked.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaEntExternaMargem_5100100()

        If AuditaBaseDados("GP", "EntidadeExternaMargem", " ", " ", 0) = False Then

            ' The two DDL variants differ only in the type of CdEntidade. The varchar, DATETIME
            ' and smallint columns are written the same way for every platform.
            If glbPlataforma = 2 Then
                glbSQL = " CREATE TABLE EntidadeExternaMargem ("
                glbSQL += " CdEntidade SMALLINT NOT NULL, "
                glbSQL += " LoginMargemWeb varchar (10),"
                glbSQL += " SenhaMargemWeb varchar (12),"
                glbSQL += " DtFimValidade DATETIME NOT NULL,"
                glbSQL += " IdBloqueio smallint)"
            Else
                glbSQL = " CREATE TABLE EntidadeExternaMargem ( "
                glbSQL += " CdEntidade INTEGER NOT NULL, "
                glbSQL += " LoginMargemWeb varchar (10),"
                glbSQL += " SenhaMargemWeb varchar (12),"
                glbSQL += " DtFimValidade DATETIME NOT NULL,"
                glbSQL += " IdBloqueio smallint)"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                ' Uses the same three-way key syntax as the other margin tables, here on the
                ' single column CdEntidade.
                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON EntidadeExternaMargem "
                    glbSQL = glbSQL & "(CdEntidade) WITH PRIMARY"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE EntidadeExternaMargem WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_EntidadeExternaMargem PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(CdEntidade)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE EntidadeExternaMargem ADD PRIMARY KEY (CdEntidade)"
                End If

                If Not supCreateRecordset(glbSQL, 640&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates MargemVerbaEntidadeExterna as a link table between entities and verba codes. If the
    ''' table already exists, nothing is done.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaVerbaEntExt_5100100()

        If AuditaBaseDados("GP", "MargemVerbaEntidadeExterna", " ", " ", 0) = False Then

            If glbPlataforma = 2 Then
                glbSQL = " CREATE TABLE MargemVerbaEntidadeExterna ("
                glbSQL += " cdEntidade SMALLINT NOT NULL, "
                glbSQL += " cdVerba SMALLINT NOT NULL) "
            Else
                glbSQL = " CREATE TABLE MargemVerbaEntidadeExterna ( "
                glbSQL += " cdEntidade INTEGER NOT NULL, "
                glbSQL += " cdVerba INTEGER NOT NULL) "
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                ' The composite key (cdEntidade, cdVerba) allows an entity to link to many verba
                ' codes, but allows each pair only once.
                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON MargemVerbaEntidadeExterna "
                    glbSQL = glbSQL & "(cdEntidade,cdVerba) WITH PRIMARY"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE MargemVerbaEntidadeExterna WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_MargemVerbaEntidadeExterna PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdEntidade,cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE MargemVerbaEntidadeExterna ADD PRIMARY KEY (cdEntidade,cdVerba)"
                End If

                If Not supCreateRecordset(glbSQL, 640&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If
    End Sub

End Module
