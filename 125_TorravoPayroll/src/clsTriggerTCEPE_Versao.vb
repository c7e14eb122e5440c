' Upgrades the company database schema for the TCEPE features, one step at a time, from
' AtualizaVersao. Each step asks AuditaBaseDados_AuditaDB whether a table or column is already
' there, builds SQL in the shared global glbSQL, runs it through supExecutaSQL or
' supCreateRecordset, and reports any failure through subTrataErro. Most steps create objects only
' when they are absent, so running the upgrade again leaves them alone. The correction-file step
' is different: it drops and recreates its tables on every run. The last step folds four parameter
' tables into SOLLERIO_Verba_GP, tagging each row by source, and renames the old tables with an
' _EXCLUIR suffix; ExcluirTabelasDoMergeTabelasParametrizacaoVerbas drops those renamed tables,
' and AtualizaVersao does not call it.
Imports SULibrary

Partial Public Class clsTriggerTCEPE_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Atualiza,a base de dados com as alterações da Versão
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

        ' CriaSOLLERIO_Estado_Civil must run before CriaSOLLERIO_Estado_Civil_GP, whose foreign key needs
        ' SOLLERIO_ESTADO_CIVIL to exist.
        CriaTabelasTCEPE()

        'Base TCEPE Setembro 2017
        CriaTabelasTCEPE2017()

        'Base TCE-PE Março 2018

        CriaSOLLERIO_HistoricoCedencia()

        'Estados civis do servidor TCEPE
        CriaSOLLERIO_Estado_Civil()

        'Estado civil do servidor de/para TCEPE Vs GP
        CriaSOLLERIO_Estado_Civil_GP()

        ' This step has no existence guard around it as a whole, so every version update drops and
        ' recreates its five tables. Whatever they held before the update is gone afterwards.
        CriaSOLLERIO_GeracaoArquivoCorrecao()

        ' Runs last and does nothing unless SOLLERIO_Verba_GP already exists.
        MergeTabelasParametrizacaoVerbas()

    End Sub

    ''' <summary>
    ''' Creates the cession history table only when it is missing, so one run creates it and later
    ''' runs skip it. The unique index added afterwards allows one cession start per registration,
    ''' contract and start date.
    ''' </summary>
    Private Sub CriaSOLLERIO_HistoricoCedencia()

        ' A blank column argument makes this a table-level check. Only a false result leads into
        ' the CREATE path.
        If Not AuditaBaseDados_AuditaDB("GP", "SOLLERIO_HistoricoCedencia", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SOLLERIO_HistoricoCedencia ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL ,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & " dtInicio DATE NOT NULL,"
            glbSQL = glbSQL & " cdUnidadeGestora LONG NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_HistoricoCedencia PRIMARY KEY (ID))"

            ' This table goes through supCreateRecordset with TipoRecordset.SemRetorno rather than
            ' supExecutaSQL; the DDL returns no rows either way.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
                subTrataErro()
            Else
                ' The index is built only after the table is created. If the index fails, the
                ' table stays without it, and later runs skip the whole block because the table
                ' now exists.
                glbSQL = "CREATE UNIQUE INDEX UX_SOLLERIO_HistoricoCedencia ON SOLLERIO_HistoricoCedencia (cdMatricula,sqContrato,dtInicio)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
                    subTrataErro()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the marital-status lookup and seeds it. The rows are published only after both the
    ''' table and its unique index succeed, and all of this sits inside the not-exists branch. So an
    ''' existing table is never seeded again, even when an earlier run created it but failed at the
    ''' index.
    ''' </summary>
    Private Sub CriaSOLLERIO_Estado_Civil()
        Dim BLL As New clsSOLLERIOEstadoCivilBLL()

        If Not AuditaBaseDados_AuditaDB("GP", "SOLLERIO_ESTADO_CIVIL", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SOLLERIO_ESTADO_CIVIL ("
            glbSQL = glbSQL & " ID INT IDENTITY (1, 1) NOT NULL,"
            glbSQL = glbSQL & " CODIGO INT NOT NULL,"
            glbSQL = glbSQL & " DESCRICAO VARCHAR(40) NOT NULL"
            glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_ESTADO_CIVIL PRIMARY KEY (ID))"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
            Else
                ' Uniqueness on CODIGO means every code passed to PublicarRegistro below must be
                ' distinct; repeating a code would break the index.
                glbSQL = "CREATE UNIQUE INDEX UX_SOLLERIO_ESTADO_CIVIL ON SOLLERIO_ESTADO_CIVIL (CODIGO)"
                If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                Else
                    ' Seeds CODIGO values 1 to 5. Rows in SOLLERIO_ESTADO_CIVIL_GP reference the
                    ' identity ID instead, so mapping code must look up the ID for a CODIGO rather
                    ' than assume the two numbers match.
                    BLL.PublicarRegistro(1, "Solteiro")
                    BLL.PublicarRegistro(2, "Casado")
                    BLL.PublicarRegistro(3, "Divorciado")
                    BLL.PublicarRegistro(4, "Separado Judicialmente")
                    BLL.PublicarRegistro(5, "Viúvo")
                    BLL = Nothing
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Cria a tabela de/para Estado Civil TCEPE Vs Folha de Pagamentos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CriaSOLLERIO_Estado_Civil_GP()
        ' The foreign key points at SOLLERIO_ESTADO_CIVIL.ID, the identity column, not at CODIGO, so
        ' mapping rows store the surrogate key. The unique index covers the pair, so one payroll
        ' status may map to several TCEPE statuses, but the same pair cannot appear twice.
        If Not AuditaBaseDados_AuditaDB("GP", "SOLLERIO_ESTADO_CIVIL_GP", "", "", 0) Then

            ' Builds the whole CREATE in one statement, so the foreign key is checked at creation
            ' time. It fails if SOLLERIO_ESTADO_CIVIL is missing, which is why AtualizaVersao runs
            ' CriaSOLLERIO_Estado_Civil first.
            glbSQL = " CREATE TABLE SOLLERIO_ESTADO_CIVIL_GP( "
            glbSQL = glbSQL & "  ID INT IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  cdEstadoCivil INT NOT NULL, "
            glbSQL = glbSQL & "  ID_SOLLERIO_ESTADO_CIVIL INT NOT NULL "
            glbSQL = glbSQL & "  CONSTRAINT PK_SOLLERIO_ESTADO_CIVIL_GP PRIMARY KEY (ID),"
            glbSQL = glbSQL & "  CONSTRAINT [FK_SOLLERIO_ES_CIV-SOLLERIO_ES_CIV_GP] FOREIGN KEY (ID_SOLLERIO_ESTADO_CIVIL) REFERENCES SOLLERIO_ESTADO_CIVIL (ID))"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            Else
                glbSQL = "CREATE UNIQUE INDEX UX_SOLLERIO_ESTADO_CIVIL_GP ON SOLLERIO_ESTADO_CIVIL_GP (cdEstadoCivil, ID_SOLLERIO_ESTADO_CIVIL)"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Cria tabelas para a geração arquivo para correção 
    ''' </summary>
    Private Sub CriaSOLLERIO_GeracaoArquivoCorrecao()
        '------------------------------------------
        ' Tabela TCEPEArquivoGerado
        '------------------------------------------
        If AuditaBaseDados_AuditaDB("GP", "TCEPEArquivoGerado", "", "", 0) Then
            ' Dropping an existing table means the CREATE below always starts from an empty table.
            ' If the drop fails, Exit Sub leaves every later table in this method as it was.
            glbSQL = "DROP TABLE TCEPEArquivoGerado" & vbNewLine

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' The CHECK allows only tpArquivo values 1 to 4, the same four values seeded right after.
        glbSQL = "CREATE TABLE TCEPEArquivoGerado (" & vbNewLine
        glbSQL = glbSQL & " Idarquivo     [SMALLINT]    NOT NULL," & vbNewLine
        glbSQL = glbSQL & " dtCompetencia [DATETIME]    NULL," & vbNewLine
        glbSQL = glbSQL & " tpArquivo     [SMALLINT]    NOT NULL," & vbNewLine
        glbSQL = glbSQL & " CONSTRAINT    [CK_tpArquivo] CHECK (tpArquivo IN (1,2,3,4))," & vbNewLine
        glbSQL = glbSQL & ")"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
            Exit Sub
        End If

        ' Four INSERTs go in one batch, giving one row per allowed tpArquivo, with Idarquivo equal
        ' to tpArquivo and dtCompetencia NULL. The table has no primary key, so the
        ' drop-and-recreate above is what keeps it at exactly these four rows.
        glbSQL = "INSERT INTO TCEPEArquivoGerado (Idarquivo, dtCompetencia, tpArquivo) VALUES (1, null, 1) " & vbNewLine
        glbSQL = glbSQL & "INSERT INTO TCEPEArquivoGerado (Idarquivo, dtCompetencia, tpArquivo) VALUES (2, null, 2) " & vbNewLine
        glbSQL = glbSQL & "INSERT INTO TCEPEArquivoGerado (Idarquivo, dtCompetencia, tpArquivo) VALUES (3, null, 3) " & vbNewLine
        glbSQL = glbSQL & "INSERT INTO TCEPEArquivoGerado (Idarquivo, dtCompetencia, tpArquivo) VALUES (4, null, 4) " & vbNewLine

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
            Exit Sub
        End If

        '------------------------------------------
        ' Tabela TCEPEArquivoClasseNivelFaixa
        '------------------------------------------
        If AuditaBaseDados_AuditaDB("GP", "TCEPEArquivoClasseNivelFaixa", "", "", 0) Then
            glbSQL = "DROP TABLE TCEPEArquivoClasseNivelFaixa" & vbNewLine

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' The key is (cdEmpresa, nrId), so nrId must be unique within a company. The same cargo
        ' and class/level/range pair may appear under different nrId values.
        glbSQL = "CREATE TABLE TCEPEArquivoClasseNivelFaixa (" & vbNewLine
        glbSQL = glbSQL & " cdEmpresa           [FLOAT]    NOT NULL," & vbNewLine
        glbSQL = glbSQL & " nrId                [SMALLINT] NOT NULL," & vbNewLine
        glbSQL = glbSQL & " CONSTRAINT PK_TCEPEArquivoClasseNivelFaixa PRIMARY KEY (cdEmpresa, nrId)," & vbNewLine
        glbSQL = glbSQL & " cdCargo             [INT]      NOT NULL," & vbNewLine
        glbSQL = glbSQL & " cdClasseNivelFaixa  [FLOAT]    NOT NULL," & vbNewLine
        ' No foreign key ties idArquivo to TCEPEArquivoGerado. Nothing in the schema stops a value
        ' outside 1 to 4 here.
        glbSQL = glbSQL & " idArquivo           [SMALLINT] NOT NULL" & vbNewLine
        glbSQL = glbSQL & ")"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
            Exit Sub
        End If

        '------------------------------------------
        ' Tabela TCEPEArquivoVinculo
        '------------------------------------------
        If AuditaBaseDados_AuditaDB("GP", "TCEPEArquivoVinculo", "", "", 0) Then
            ' This DROP has no trailing vbNewLine, unlike the others. The statement runs the same
            ' either way.
            glbSQL = "DROP TABLE TCEPEArquivoVinculo"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' The key (cdEmpresa, cdPessoa) allows one row per person per company. Registration,
        ' contract and cargo are nullable data columns, so a second contract for the same person
        ' cannot get its own row.
        glbSQL = "CREATE TABLE TCEPEArquivoVinculo (" & vbNewLine
        glbSQL = glbSQL & " cdEmpresa     [FLOAT]    NOT NULL," & vbNewLine
        glbSQL = glbSQL & " cdPessoa      [FLOAT]    NOT NULL," & vbNewLine
        glbSQL = glbSQL & " CONSTRAINT PK_TCEPEArquivoVinculo PRIMARY KEY (cdEmpresa, cdPessoa)," & vbNewLine
        glbSQL = glbSQL & " NrCpf         [FLOAT]    NULL," & vbNewLine
        glbSQL = glbSQL & " cdMatricula   [INT]      NULL," & vbNewLine
        glbSQL = glbSQL & " sqContrato    [SMALLINT] NULL," & vbNewLine
        glbSQL = glbSQL & " cdCargo       [INT]      NULL," & vbNewLine
        glbSQL = glbSQL & " cdTipoVinculo [SMALLINT] NULL," & vbNewLine
        glbSQL = glbSQL & " DtAdmissao    [DATETIME] NULL," & vbNewLine
        glbSQL = glbSQL & " Idarquivo     [INT]      NOT NULL" & vbNewLine
        glbSQL = glbSQL & ")"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
            Exit Sub
        End If

        '------------------------------------------
        ' Tabela TCEPEArquivoHistoricoFuncional
        '------------------------------------------
        If AuditaBaseDados_AuditaDB("GP", "TCEPEArquivoHistoricoFuncional", "", "", 0) Then
            glbSQL = "DROP TABLE TCEPEArquivoHistoricoFuncional" & vbNewLine

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' Same key as TCEPEArquivoVinculo. Each person can hold only one tpAtoPessoal and
        ' dtMovimentacao row per company, so several movements for one person cannot be stored
        ' side by side.
        glbSQL = "CREATE TABLE TCEPEArquivoHistoricoFuncional (" & vbNewLine
        glbSQL = glbSQL & " cdEmpresa      [FLOAT]    NOT NULL," & vbNewLine
        glbSQL = glbSQL & " cdPessoa       [FLOAT]    NOT NULL," & vbNewLine
        glbSQL = glbSQL & " CONSTRAINT PK_TCEPEArquivoHistoricoFuncional PRIMARY KEY (cdEmpresa, cdPessoa)," & vbNewLine
        glbSQL = glbSQL & " NrCpf          [FLOAT]    NULL," & vbNewLine
        glbSQL = glbSQL & " cdMatricula    [INT]      NULL," & vbNewLine
        glbSQL = glbSQL & " sqContrato     [SMALLINT] NULL," & vbNewLine
        glbSQL = glbSQL & " cdCargo        [INT]      NULL," & vbNewLine
        glbSQL = glbSQL & " cdTipoVinculo  [SMALLINT] NULL," & vbNewLine
        glbSQL = glbSQL & " DtAdmissao     [DATETIME] NULL," & vbNewLine
        glbSQL = glbSQL & " tpAtoPessoal   [SMALLINT] NULL," & vbNewLine
        glbSQL = glbSQL & " dtMovimentacao [DATETIME] NULL," & vbNewLine
        glbSQL = glbSQL & " Idarquivo      [INT]      NOT NULL" & vbNewLine
        glbSQL = glbSQL & ")"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
            Exit Sub
        End If

        '------------------------------------------
        ' Tabela TCEPEArquivoDependente
        '------------------------------------------
        If AuditaBaseDados_AuditaDB("GP", "TCEPEArquivoDependente", "", "", 0) Then
            glbSQL = "DROP TABLE TCEPEArquivoDependente" & vbNewLine

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' Keyed by the dependent's own person code, not the employee's. A dependent shared by two
        ' employees of the same company fits in one row only.
        glbSQL = "CREATE TABLE TCEPEArquivoDependente (" & vbNewLine
        glbSQL = glbSQL & " cdEmpresa          [FLOAT]        NOT NULL," & vbNewLine
        glbSQL = glbSQL & " cdPessoaDependente [FLOAT]        NOT NULL," & vbNewLine
        glbSQL = glbSQL & " CONSTRAINT PK_TCEPEArquivoDependente PRIMARY KEY (cdEmpresa, cdPessoaDependente)," & vbNewLine
        glbSQL = glbSQL & " NrCpfServidor      [FLOAT]        NULL," & vbNewLine
        glbSQL = glbSQL & " NrCpf              [FLOAT]        NULL," & vbNewLine
        glbSQL = glbSQL & " cdMatricula        [INT]          NULL," & vbNewLine
        glbSQL = glbSQL & " sqContrato         [SMALLINT]     NULL," & vbNewLine
        glbSQL = glbSQL & " cdCargo            [INT]          NULL," & vbNewLine
        glbSQL = glbSQL & " cdTipoVinculo      [SMALLINT]     NULL," & vbNewLine
        glbSQL = glbSQL & " DtAdmissao         [DATETIME]     NULL," & vbNewLine
        glbSQL = glbSQL & " nmDependente       [VARCHAR](100) NULL," & vbNewLine
        glbSQL = glbSQL & " dtNascimento       [DATETIME]     NULL," & vbNewLine
        glbSQL = glbSQL & " Idarquivo          [INT]          NOT NULL" & vbNewLine
        glbSQL = glbSQL & ")"

        ' This is the last statement, so a failure is only reported; nothing follows that would
        ' need Exit Sub.
        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when SOLLERIO_Verba_GP exists. The TIPO column marks the merge as done. Once TIPO
    ''' exists, every later run skips the copy and rename steps, including after a run that stopped
    ''' partway through.
    ''' </summary>
    Private Sub MergeTabelasParametrizacaoVerbas()

        ' If the table is absent, the whole merge is skipped silently, including the rename steps.
        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_Verba_GP", "", "", 0) Then

            ' Asking about column ID turns this into a column-level check. When ID is missing,
            ' three ALTERs run in one batch: drop the old primary key, add an identity column, and
            ' rebuild the key on it under the same constraint name. The INSERTs below supply only
            ' cdVerbaGP, inOperacao, inValor and TIPO, so each copied row gets its key from the
            ' identity.
            If Not AuditaBaseDados_AuditaDB("GP", "SOLLERIO_Verba_GP", "ID", "", 0) Then

                glbSQL = " ALTER TABLE SOLLERIO_Verba_GP DROP CONSTRAINT PK_SOLLERIO_Verba_GP "
                glbSQL &= " ALTER TABLE SOLLERIO_Verba_GP ADD ID INT IDENTITY "
                glbSQL &= " ALTER TABLE SOLLERIO_Verba_GP ADD CONSTRAINT PK_SOLLERIO_Verba_GP PRIMARY KEY(ID) "

                ' If this batch fails, Exit Sub stops before TIPO is added. The next run retries
                ' from the ID check.
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

            End If

            If Not AuditaBaseDados_AuditaDB("GP", "SOLLERIO_Verba_GP", "TIPO", "", 0) Then
                ' Adding TIPO comes first and commits the merge. If any later statement fails, the
                ' next run sees TIPO and skips the remaining copies and renames for good.
                glbSQL = " ALTER TABLE SOLLERIO_Verba_GP ADD TIPO INTEGER "

                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' Rows already in the table are tagged 900001 before the other tables are copied
                ' in. Each source table gets its own TIPO value (900002, 910001, 1000000,
                ' 2000000), so any reader of SOLLERIO_Verba_GP has to filter on TIPO to get one former
                ' table's rows.
                glbSQL = " UPDATE SOLLERIO_Verba_GP SET TIPO = 900001 "
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' Each INSERT ... SELECT appends every row of the source table with a fixed TIPO.
                ' For example, three source rows become three new rows tagged 900002, each with
                ' the next identity ID.
                glbSQL = " INSERT INTO SOLLERIO_Verba_GP (cdVerbaGP, inOperacao, inValor, TIPO) "
                ' The source is read by its original name, so it must still exist here. If it is
                ' absent, the INSERT fails and Exit Sub ends the merge with TIPO already added.
                glbSQL &= " SELECT cdVerbaGP, inOperacao, inValor, 900002 FROM SOLLERIO_VerbaRemunFolhaRescisao_GP"


                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                'verificar se a tabela SOLLERIO_VerbaRemunFolhaRescisao_GP_EXCLUIR existe; se não existir, renomeia.
                If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaRemunFolhaRescisao_GP_EXCLUIR", "", "", 0) Then
                Else
                    If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaRemunFolhaRescisao_GP", "", "", 0) Then
                        ' sp_rename is the SQL Server procedure that renames an object. The source
                        ' is renamed only after its rows are copied, and only if no _EXCLUIR table
                        ' of that name exists yet. This keeps the old data under a new name
                        ' instead of dropping it, and avoids a name clash.
                        glbSQL = " sp_rename 'SOLLERIO_VerbaRemunFolhaRescisao_GP', 'SOLLERIO_VerbaRemunFolhaRescisao_GP_EXCLUIR'; "

                        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                            Call subTrataErro()
                            Exit Sub
                        End If
                    End If
                End If

                glbSQL = " INSERT INTO SOLLERIO_Verba_GP (cdVerbaGP, inOperacao, inValor, TIPO) "
                ' Rows from the 13th-salary table are tagged 910001.
                glbSQL &= " SELECT cdVerbaGP, inOperacao, inValor, 910001 FROM SOLLERIO_VerbaRemun13_GP "


                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                'verificar se a tabela SOLLERIO_VerbaRemun13_GP_EXCLUIR existe; se não existir, renomeia.
                If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaRemun13_GP_EXCLUIR", "", "", 0) Then
                Else
                    If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaRemun13_GP", "", "", 0) Then
                        ' Same rename rule as above: copy first, then rename, unless the _EXCLUIR
                        ' name is already taken.
                        glbSQL = " sp_rename 'SOLLERIO_VerbaRemun13_GP', 'SOLLERIO_VerbaRemun13_GP_EXCLUIR'; "

                        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                            Call subTrataErro()
                            Exit Sub
                        End If
                    End If
                End If

                glbSQL = " INSERT INTO SOLLERIO_Verba_GP (cdVerbaGP, inOperacao, inValor, TIPO) "
                ' Rows from the pension contribution base table are tagged 1000000.
                glbSQL &= " SELECT cdVerbaGP, inOperacao, inValor, 1000000 FROM SOLLERIO_VerbaBaseContrPrevid_GP "


                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                'verificar se a tabela SOLLERIO_VerbaBaseContrPrevid_GP_EXCLUIR existe; se não existir, renomeia.
                If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaBaseContrPrevid_GP_EXCLUIR", "", "", 0) Then
                Else
                    If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaBaseContrPrevid_GP", "", "", 0) Then
                        ' Same guarded rename for the pension base table.
                        glbSQL = " sp_rename 'SOLLERIO_VerbaBaseContrPrevid_GP', 'SOLLERIO_VerbaBaseContrPrevid_GP_EXCLUIR'; "

                        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                            Call subTrataErro()
                            Exit Sub
                        End If
                    End If
                End If

                glbSQL = " INSERT INTO SOLLERIO_Verba_GP (cdVerbaGP, inOperacao, inValor, TIPO) "
                ' Rows from the pension contribution value table are tagged 2000000. This is the
                ' last source copied.
                glbSQL &= " SELECT cdVerbaGP, inOperacao, inValor, 2000000 FROM SOLLERIO_VerbaValorContrPrevid_GP "

                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If


                'verificar se a tabela SOLLERIO_VerbaValorContrPrevid_GP_EXCLUIR existe; se não existir, renomeia.
                If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaValorContrPrevid_GP_EXCLUIR", "", "", 0) Then
                Else
                    If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaValorContrPrevid_GP", "", "", 0) Then

                        ' This is the final rename, so a failure is only reported and the method
                        ' ends normally.
                        glbSQL = " sp_rename 'SOLLERIO_VerbaValorContrPrevid_GP', 'SOLLERIO_VerbaValorContrPrevid_GP_EXCLUIR'; "

                        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                            Call subTrataErro()
                        End If

                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Drops the four _EXCLUIR tables left by the merge, each only if it exists. Because the checks
    ''' run in sequence with Exit Sub on failure, a failed drop leaves that table and every later
    ''' one in place. A repeat call picks up where it stopped, since already-dropped tables fail the
    ''' existence check.
    ''' </summary>
    Private Sub ExcluirTabelasDoMergeTabelasParametrizacaoVerbas()

        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaRemunFolhaRescisao_GP_EXCLUIR", "", "", 0) Then
            glbSQL = " drop table SOLLERIO_VerbaRemunFolhaRescisao_GP_EXCLUIR "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaRemun13_GP_EXCLUIR", "", "", 0) Then
            glbSQL = " drop table SOLLERIO_VerbaRemun13_GP_EXCLUIR "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaBaseContrPrevid_GP_EXCLUIR", "", "", 0) Then
            glbSQL = " drop table SOLLERIO_VerbaBaseContrPrevid_GP_EXCLUIR "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_VerbaValorContrPrevid_GP_EXCLUIR", "", "", 0) Then
            glbSQL = " drop table SOLLERIO_VerbaValorContrPrevid_GP_EXCLUIR "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                ' This is the last drop, so a failure is only reported.
                Call subTrataErro()
            End If
        End If

    End Sub


End Class
