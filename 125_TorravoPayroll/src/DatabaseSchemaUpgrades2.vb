' Upgrades a payroll database schema to version 5160100 by running a fixed list of create and
' alter steps and then stamping the new version. AtualizaVersao5160100 reads the reference date,
' calls each step in the order written, and calls supAtualizaVersao and AtualizaVersaoEmpresa only
' after the last step returns. Each step builds its SQL in the shared glbSQL and runs it through
' supCreateRecordset, against either the company database (glbDataBaseEmpresa) or the main one
' (glbDatabase). Row results arrive in the shared glbSnapShot unless a recordset variable is
' passed. Several steps run only when AuditaBaseDados returns False, and a failed statement goes
' to subTrataErro and ends that step.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSchemaUpgrades2

    Dim _localId As Integer


    ''' <summary>
    ''' Runs the upgrade steps top to bottom. With On Error GoTo Err_Executar armed, a runtime error
    ''' raised by any step jumps to the label at the end, which skips the remaining steps and the
    ''' version stamp.
    ''' </summary>
    Public Sub AtualizaVersao5160100()


    ' Fills glbDtRef before the error handler is armed, so an error raised here is not routed to
    ' Err_Executar.
    glbDtRef = LeDataReferencia()

    On Error GoTo Err_Executar

    VI_AtualizaMotivosDesligamentoHomologanet
    VI_AtualizaVerbasHomologanet
    VI_AtualizaDeParaDesligamentoHomologanet
    VI_AtualizaDeParaVerbasHomologanet

    subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC
    subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS
    subAlteraTabelaHistoricorescisao
    AlteraTabelaHistoricoMedia
    subCriaTabelaCalendario
    subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO_HISTORICO
    subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO
    subCriaTabelaFICHAFINANCEIRACALCULOCalculo
    AddMaternityExtensionToLeaveReason
    subAtualizaTabelaINSTALACAOFERIAS
    subAtualizaTabelaPERIODOCONCESSAO
    subAtualizaTabelaVAR_TIPOSDECADASTRO
    subAtualizaVerbaHomologNet

    subAlteraTabela_eSocial_Parametros
    subAlteraTabela_VinculoEmpregaticio_Historico
    subCriaTabela_eSocial_Fila
    subCriaTabela_FichaFinanceiraHeaderCalculo
    subCriaTabela_MOVIMENTOMULTIPLOVINCULO
    subCriaTabela_HistoricoFuncionarioProcesso
    subAlteraTabela_ProcessoAdmJud
    subCriaTabela_eSocial_GrauExposicaoAgenteNocivo
    subAlteraTabela_AgenteNocivo

    subAlteraVinculoAddCategoriaESocial

    'finaliza a atualização de versão
    If supAtualizaVersao(5160100, 5160100) Then

        ' Runs only when supAtualizaVersao reports success, with the same version number passed
        ' for both arguments as in that call.
        AtualizaVersaoEmpresa(5160100, 5160100)

    End If

' Reached either by falling through after the version stamp or by a raised error; nothing is done
' here in either case.
Err_Executar:

End Sub

''' <summary>
''' Makes dtInicioPeriodo part of HistoricoMedia's primary key. It drops the objects attached to the
''' table, removes the current key with funRemovePKTabela, makes the column NOT NULL and adds a
''' clustered six-column key. All of this runs inside the transaction opened here.
''' </summary>
Sub AlteraTabelaHistoricoMedia()

    supBeginTrans

    'Verifica as Chaves Estrangeiras
    glbSQL = "SELECT *"
    ' Selects sysobjects rows whose parent_obj is the id of HistoricoMedia (found through the
    ' sysindexes join), which lists the constraints owned by that table.
    glbSQL = glbSQL & " from sysobjects"
    glbSQL = glbSQL & " WHERE parent_obj in"
    glbSQL = glbSQL & " (Select sysindexes.id"
    glbSQL = glbSQL & " from sysindexes, sysobjects"
    glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
    glbSQL = glbSQL & " and sysobjects.name = 'HistoricoMedia')"

    If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCFetchOnDemand_ReadOnly, glbPlataforma) Then

        If glbSnapShot.EOF = False Then

            While glbSnapShot.EOF = False

                'Exclui as constraints que estão referenciando o HistoricoMedia
                glbSQL = "ALTER TABLE HistoricoMedia "
                ' Doubling each "]" keeps the name a valid bracket-quoted identifier; for example,
                ' a name a]b is sent as [a]]b].
                glbSQL = glbSQL & "DROP CONSTRAINT [" & Replace(CStr(glbSnapShot("Name").Value), "]", "]]") & "]"

                ' A failed drop reports the error and leaves the routine before the commit.
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

                    subTrataErro()
                    Exit Sub

                End If

                glbSnapShot.MoveNext()

            End While

        Else

            ' Taken when the table owns no constraints: every index row of HistoricoMedia is tried
            ' as a constraint name instead.
            glbSnapShot.Close()

            'Localiza as constraints que estão referenciando o HistoricoMedia
            glbSQL = "Select sysindexes.*"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.name = 'HistoricoMedia'"

            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCFetchOnDemand_ReadOnly, glbPlataforma) Then


                While glbSnapShot.EOF = False

                    'Exclui as constraints que estão referenciando o HistoricoMedia
                    glbSQL = "ALTER TABLE HistoricoMedia "
                    glbSQL = glbSQL & "DROP CONSTRAINT [" & Replace(CStr(glbSnapShot("Name").Value), "]", "]]") & "]"

                    ' The result of each drop here is not tested, so the loop visits every index
                    ' row whatever happens to earlier drops.
                    supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma)

                    glbSnapShot.MoveNext()

                End While
            End If

        End If

        ' Closes whichever recordset either branch left in glbSnapShot.
        glbSnapShot.Close()

    End If

    ' The old primary key must be gone before a new one named PK_HistoricoMedia can be added.
    If funRemovePKTabela("HistoricoMedia") = False Then

        subTrataErro()
        Exit Sub

    End If

    'Tornando o dtinicioPeriodo como NOT NULL
    glbSQL = "alter table HistoricoMedia alter column dtInicioPeriodo datetime not null"

    ' Primary key columns cannot allow NULL in SQL Server, so this must run before the key is
    ' added; it fails if any existing row has a NULL dtInicioPeriodo.
    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

        subTrataErro()
        Exit Sub

    End If

    ' The new clustered key covers six columns; adding it fails if two existing rows share all six
    ' values.
    glbSQL = "ALTER TABLE HistoricoMedia WITH NOCHECK ADD"
    glbSQL = glbSQL & " CONSTRAINT PK_HistoricoMedia PRIMARY KEY CLUSTERED"
    glbSQL = glbSQL & "(CdMatricula,SqContrato,cdTipoMedia,dtCompetencia,cdVerbaIncidencia,dtInicioPeriodo)"
    glbSQL = glbSQL & " ON [PRIMARY]"

    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

        subTrataErro()

    End If

    ' The commit depends on the global glbRelatorioCancelado, which this routine does not set.
    If glbRelatorioCancelado = False Then

        supCommitTrans()

    End If

End Sub

''' <summary>
''' For each company row in GPview_eSocial_Empresa, checks that company's physical database
''' (nmFisicoDB) for VAR_TIPOSDECADASTRO.CdFormaDocto and adds the column where it is absent. If any
''' database changed, subExportaDadosCadastroVariavel runs once after the loop.
''' </summary>
Private Sub subAtualizaTabelaVAR_TIPOSDECADASTRO()

    ' Receives the column lookup, so glbSnapShot stays positioned on the company list while the
    ' loop runs.
    Dim rsFormaDocto As DAORecordset
    Dim blnInseriu As Boolean

    blnInseriu = False

    supBeginTrans()

    glbSQL = "SELECT cdEmpresa, nmFisicoDB From GPview_eSocial_Empresa"

    ' Reads the company list from the main database; glbSnapShot drives the Do loop below.
    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCFetchOnDemand_ReadOnly, glbPlataforma) Then

        subTrataErro()
        Exit Sub

    End If

    Do While Not glbSnapShot.EOF

        ' Three-part names point the system tables at the company's database; for example,
        ' nmFisicoDB EMP01 gives EMP01.dbo.syscolumns. Setting xtype to 'U' limits the match to
        ' user tables, and an empty result means the column is missing.
        If Not supCreateRecordset("Select syscolumns.name, length" & _
                               " from  " & glbSnapShot("nmFisicoDB").Value & ".dbo.syscolumns, " & glbSnapShot("nmFisicoDB").Value & ".dbo.sysobjects" & _
                               " where " & glbSnapShot("nmFisicoDB").Value & ".dbo.syscolumns.id = sysobjects.id" & _
                               " and " & glbSnapShot("nmFisicoDB").Value & ".dbo.syscolumns.id = " & glbSnapShot("nmFisicoDB").Value & ".dbo.sysobjects.id" & _
                               " and " & glbSnapShot("nmFisicoDB").Value & ".dbo.sysobjects.xtype = 'U' and " & glbSnapShot("nmFisicoDB").Value & ".dbo.sysobjects.Name = 'VAR_TIPOSDECADASTRO'" & _
                               " and " & glbSnapShot("nmFisicoDB").Value & ".dbo.syscolumns.name = 'CdFormaDocto'" & _
                               " and " & glbSnapShot("nmFisicoDB").Value & ".dbo.sysobjects.id = " & glbSnapShot("nmFisicoDB").Value & ".dbo.syscolumns.id", _
                               128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCFetchOnDemand_ReadOnly, glbPlataforma, rsFormaDocto) Then

            subTrataErro()
            supRollback()
            Exit Sub

        Else

            If rsFormaDocto.EOF Then

                supBeginTrans()

                ' The DEFAULT 0 gives existing rows a value, which lets a NOT NULL column be added
                ' to a table that already has data.
                glbSQL = "ALTER TABLE " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_TIPOSDECADASTRO ADD" & _
                         " CdFormaDocto INTEGER NOT NULL DEFAULT 0"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

                    subTrataErro()
                    Exit Sub

                End If

                supCommitTrans()

                ' Set when at least one company database gained the column; it triggers the single
                ' export after the loop.
                blnInseriu = True

            End If

        End If

        glbSnapShot.MoveNext()

    Loop

    glbSnapShot.Close()

    If blnInseriu Then

        ' Runs once, however many databases were altered.
        subExportaDadosCadastroVariavel()

    End If

    If glbRelatorioCancelado = False Then

        supCommitTrans()

    End If

End Sub

''' <summary>
''' Adds a nullable ID_GrauExposicaoAgenteNocivo column to AgenteNocivo on the company database when
''' AuditaBaseDados reports it absent. Because the column allows NULL, existing rows need no value.
''' </summary>
Private Sub subAlteraTabela_AgenteNocivo()

    If Not AuditaBaseDados("GP", "AgenteNocivo", "ID_GrauExposicaoAgenteNocivo", "", 0) Then

        glbSQL = "ALTER TABLE AgenteNocivo ADD ID_GrauExposicaoAgenteNocivo int NULL"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then
            ' ERRO
            subTrataErro()
            Exit Sub

        End If

    End If

End Sub

''' <summary>
''' Creates eSocial_GrauExposicaoAgenteNocivo on the main database, adds a unique index on the code
''' and seeds codes 1 to 4. Because the table is new, the IDENTITY column assigns IDs 1 to 4 in
''' insert order. In this file, "GPG" checks go with glbDatabase and "GP" checks with
''' glbDataBaseEmpresa.
''' </summary>
Private Sub subCriaTabela_eSocial_GrauExposicaoAgenteNocivo()

    If Not AuditaBaseDados("GPG", "eSocial_GrauExposicaoAgenteNocivo", "", "", 0) Then

        glbSQL = "CREATE TABLE eSocial_GrauExposicaoAgenteNocivo ("
        glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
        glbSQL = glbSQL & " CD_GRAUEXPOSICAOAGENTENOCIVO SMALLINT NOT NULL,"
        glbSQL = glbSQL & " DS_GRAUEXPOSICAOAGENTENOCIVO VARCHAR (100),"
        glbSQL = glbSQL & " CONSTRAINT PK_eSocial_GrauExposicaoAgenteNocivo PRIMARY KEY (ID))"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then
            ' ERRO
            subTrataErro()
            Exit Sub

        End If

        ' CRIA INDICE
        glbSQL = "CREATE UNIQUE INDEX UX_eSocial_GrauExposicaoAgenteNocivo" & _
                 " ON eSocial_GrauExposicaoAgenteNocivo (CD_GRAUEXPOSICAOAGENTENOCIVO)"

        ' The unique index on CD_GRAUEXPOSICAOAGENTENOCIVO makes any repeated seed code fail.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

            ' ERRO
            subTrataErro()
            Exit Sub

        End If

        ' Each seed insert is checked on its own; a failure leaves the rows already inserted in
        ' place.
        glbSQL = "INSERT INTO eSocial_GrauExposicaoAgenteNocivo (CD_GRAUEXPOSICAOAGENTENOCIVO, DS_GRAUEXPOSICAOAGENTENOCIVO)" &
                 " VALUES (1,'Não exposto a agente nocivo na atividade atual')"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then
            ' ERRO
            subTrataErro()
            Exit Sub

        End If

        glbSQL = "INSERT INTO eSocial_GrauExposicaoAgenteNocivo (CD_GRAUEXPOSICAOAGENTENOCIVO, DS_GRAUEXPOSICAOAGENTENOCIVO)" &
                 " VALUES (2,'Exposição a agente nocivo - aposentadoria especial aos 15 anos de trabalho')"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then
            ' ERRO
            subTrataErro()
            Exit Sub

        End If

        glbSQL = "INSERT INTO eSocial_GrauExposicaoAgenteNocivo (CD_GRAUEXPOSICAOAGENTENOCIVO, DS_GRAUEXPOSICAOAGENTENOCIVO)" &
                 " VALUES (3,'Exposição a agente nocivo - aposentadoria especial aos 20 anos de trabalho')"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then
            ' ERRO
            subTrataErro()
            Exit Sub

        End If

        glbSQL = "INSERT INTO eSocial_GrauExposicaoAgenteNocivo (CD_GRAUEXPOSICAOAGENTENOCIVO, DS_GRAUEXPOSICAOAGENTENOCIVO)" &
                 " VALUES (4,'Exposição a agente nocivo - aposentadoria especial aos 25 anos de trabalho')"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then
            ' ERRO
            subTrataErro()
            Exit Sub

        End If

    End If

End Sub

''' <summary>
''' Rebuilds ProcessoAdmJud with an IDENTITY primary key ID. It copies the rows to a work table,
''' drops and recreates the table, copies the rows back and drops the work table. This runs only
''' when AuditaBaseDados finds no ID column.
''' </summary>
Private Sub subAlteraTabela_ProcessoAdmJud()

    ' The work table name joins "Work", glbCdUsuario and the six-digit value from Format6(Timer6);
    ' for example, user 12 with "045123" gives Work12045123.
    Dim strTabelaWork As String

    ' busca tabela work
    strTabelaWork = "Work" & CStr(glbCdUsuario) & Format6(Timer6, "000000")

    If Not AuditaBaseDados("GPG", "ProcessoAdmJud", "ID", "", 0) Then

        ' COPIA DADOS ATUAIS DA TABELA PARA WORK
        glbSQL = "SELECT * INTO " & NomeDatabaseGPWork & ".DBO." & strTabelaWork & " From ProcessoAdmJud"

        ' The copy runs before the DROP, and a failed copy exits first, so the table is never
        ' dropped without a copy in the work database.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

            subTrataErro()
            Exit Sub

        End If

        ' APAGA TABELA
        glbSQL = "DROP TABLE ProcessoAdmJud"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

            subTrataErro()
            Exit Sub

        End If

        ' CRIA A NOVA TABELA 
        glbSQL = "CREATE TABLE ProcessoAdmJud("
        ' Copied rows receive fresh ID values in the order the INSERT…SELECT supplies them.
        glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
        glbSQL = glbSQL & " tpInscricao smallint NOT NULL,"
        glbSQL = glbSQL & " nrInscricao float NOT NULL,"
        glbSQL = glbSQL & " tpProcesso int NOT NULL,"
        glbSQL = glbSQL & " nrProcesso varchar(20) NOT NULL,"
        glbSQL = glbSQL & " indSusp int NOT NULL,"
        glbSQL = glbSQL & " dtDecisao date NULL,"
        glbSQL = glbSQL & " indDeposito int NOT NULL,"
        glbSQL = glbSQL & " ufVara varchar(2) NOT NULL,"
        glbSQL = glbSQL & " codMunicipio int NOT NULL,"
        glbSQL = glbSQL & " idVara varchar(2) NOT NULL,"
        glbSQL = glbSQL & " indAutoria int NOT NULL"
        glbSQL = glbSQL & " CONSTRAINT PK_ProcessoAdmJud PRIMARY KEY (ID))"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

            subTrataErro()
            Exit Sub

        End If

        ' CRIA INDICE
        glbSQL = "CREATE UNIQUE INDEX UX_ProcessoAdmJud" & _
                 " ON ProcessoAdmJud (tpInscricao, nrInscricao, tpProcesso, nrProcesso)"

        ' The copy-back fails if the old data repeats the same tpInscricao, nrInscricao,
        ' tpProcesso and nrProcesso.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

            subTrataErro()
            Exit Sub

        End If

        ' INSERE DADOS
        glbSQL = "INSERT INTO ProcessoAdmJud("
        glbSQL = glbSQL & "    tpInscricao,"
        glbSQL = glbSQL & "    nrInscricao,"
        glbSQL = glbSQL & "    tpProcesso,"
        glbSQL = glbSQL & "    nrProcesso,"
        glbSQL = glbSQL & "    indSusp,"
        glbSQL = glbSQL & "    dtDecisao,"
        glbSQL = glbSQL & "    indDeposito,"
        glbSQL = glbSQL & "    ufVara,"
        glbSQL = glbSQL & "    codMunicipio,"
        glbSQL = glbSQL & "    idVara,"
        glbSQL = glbSQL & "    indAutoria)"
        glbSQL = glbSQL & " SELECT tpInscricao,"
        glbSQL = glbSQL & "    nrInscricao,"
        glbSQL = glbSQL & "    tpProcesso,"
        glbSQL = glbSQL & "    nrProcesso,"
        glbSQL = glbSQL & "    indSusp,"
        glbSQL = glbSQL & "    dtDecisao,"
        glbSQL = glbSQL & "    indDeposito,"
        glbSQL = glbSQL & "    ufVara,"
        glbSQL = glbSQL & "    codMunicipio,"
        glbSQL = glbSQL & "    idVara,"
        glbSQL = glbSQL & "    indAutoria"
        glbSQL = glbSQL & " FROM " & NomeDatabaseGPWork & ".DBO." & strTabelaWork

        ' The copy-back's result is not tested, so the work table is dropped next in either case.
        supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma)

        ' APAGA TABELA WORK
        glbSQL = "DROP TABLE " & NomeDatabaseGPWork & ".DBO." & strTabelaWork

        ' The work table is dropped through the work database connection, not the main one.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then

            subTrataErro()
            Exit Sub

        End If

    End If

End Sub

''' <summary>
''' Creates HistoricoFuncionarioProcesso on the company database when it is absent. DT_TERMINO and
''' both process ID columns accept NULL.
''' </summary>
Private Sub subCriaTabela_HistoricoFuncionarioProcesso()

    If Not AuditaBaseDados("GP", "HistoricoFuncionarioProcesso", "", "", 0) Then

        glbSQL = "CREATE TABLE HistoricoFuncionarioProcesso ("
        glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
        glbSQL = glbSQL & " CD_MATRICULA INT NOT NULL,"
        glbSQL = glbSQL & " SQ_CONTRATO SMALLINT NOT NULL,"
        glbSQL = glbSQL & " DT_INICIO DATETIME NOT NULL,"
        glbSQL = glbSQL & " DT_TERMINO DATETIME,"
        glbSQL = glbSQL & " ID_PROCESSO_INSS INT,"
        glbSQL = glbSQL & " ID_PROCESSO_IRRF INT"
        glbSQL = glbSQL & " CONSTRAINT PK_HistoricoFuncionarioProcesso PRIMARY KEY (ID))"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTypeODBCStatic_Write, glbPlataforma) Then
            ' ERRO
            subTrataErro()
            Exit Sub

        End If

    End If

End Sub

End Module
