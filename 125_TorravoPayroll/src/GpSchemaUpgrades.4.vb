' Creates database tables during a schema upgrade, with every procedure following the same
' sequence: begin a transaction, ask AuditaBaseDados whether the named table is already recorded,
' and only when it returns False build a CREATE TABLE statement in the shared variable glbSQL and
' run it through supCreateRecordset. Four procedures target glbDatabase under the "GPG" group, add
' a unique index on their code column and then call numbered subAtualizaTabela procedures in
' order. The other three target glbDataBaseEmpresa under "GP" with composite keys and no follow-up
' calls. Each statement is executed before glbSQL is reassigned, because the next assignment
' overwrites it.
Imports SULibrary

Partial Module GpSchemaUpgrades
    ''' <summary>
    ''' Creates eSOCIAL_AGENTE_CAUSADOR_CAT and then runs its eleven follow-up procedures. When
    ''' AuditaBaseDados returns True, the DDL and all eleven calls are skipped, so a rerun only
    ''' opens the transaction and then reaches the conditional commit.
    ''' </summary>
    Sub subCriaTabela_eSOCIAL_AGENTE_CAUSADOR_CAT()
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSOCIAL_AGENTE_CAUSADOR_CAT", "", "", 0) Then
            glbSQL = "CREATE TABLE eSOCIAL_AGENTE_CAUSADOR_CAT( "
            ' PKID is a generated surrogate key for the primary-key constraint, while
            ' CD_AGENTE_CAUSADOR is declared NOT NULL and UNIQUE, so each code value can appear at
            ' most once.
            glbSQL &= " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= " CD_AGENTE_CAUSADOR INTEGER NOT NULL UNIQUE, "
            glbSQL &= " DS_DESCRICAO VARCHAR(500) NOT NULL DEFAULT ' ', "
            glbSQL &= " CONSTRAINT PK_eSOCIAL_AGENTE_CAUSADOR_CAT PRIMARY KEY ("
            glbSQL &= " PKID ))"
            ' On failure subTrataErro runs and the sub returns before supCommitTrans, so neither
            ' the index statement nor the follow-up procedures run on that path.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            ' A separately named unique index on the code column, in addition to the UNIQUE
            ' keyword declared inline on the column; it runs only after the CREATE TABLE
            ' succeeded.
            glbSQL = "CREATE UNIQUE INDEX UX_eSOCIAL_AGENTE_CAUSADOR_CAT ON eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            ' These calls are reached only on the path where both the table and the index were
            ' just created. They run in numeric order, inside the transaction begun at the top of
            ' this sub.
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT1()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT2()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT3()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT4()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT5()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT6()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT7()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT8()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT9()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT10()
            Call subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT11()
        End If

        ' The commit depends on glbRelatorioCancelado, which this sub never assigns, so its value
        ' is whatever it holds when this line is reached.
        If Not glbRelatorioCancelado Then
            Call supCommitTrans()
        End If
    End Sub
    ''' <summary>
    ''' Same sequence for eSocial_Categoria_Trabalhador, which adds a DS_GRUPO column, followed by
    ''' two numbered follow-up procedures after the index is created.
    ''' </summary>
    Sub subCriaTabela_eSocial_Categoria_Trabalhador()
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSocial_Categoria_Trabalhador", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_Categoria_Trabalhador( "
            glbSQL &= " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= " CD_CATEGORIA_TRABALHADOR INTEGER NOT NULL UNIQUE, "
            glbSQL &= " DS_DESCRICAO VARCHAR(200) NOT NULL DEFAULT ' ', "
            glbSQL &= " DS_GRUPO VARCHAR(100) NOT NULL DEFAULT ' ', "
            glbSQL &= " CONSTRAINT PK_eSocial_Categoria_Trabalhador PRIMARY KEY ("
            glbSQL &= " PKID ))"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Categoria_Trabalhador ON eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            Call subAtualizaTabelaeSocial_Categoria_Trabalhador1()
            Call subAtualizaTabelaeSocial_Categoria_Trabalhador2()
        End If
        If Not glbRelatorioCancelado Then
            Call supCommitTrans()
        End If
    End Sub
    ''' <summary>
    ''' Same sequence for eSocial_Motivo_Afastamento, with a 400-character description and two
    ''' follow-up procedures.
    ''' </summary>
    Sub subCriaTabela_eSocial_Motivo_Afastamento()
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSocial_Motivo_Afastamento", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_Motivo_Afastamento( "
            glbSQL &= " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= " CD_MOTIVO_AFASTAMENTO INTEGER NOT NULL UNIQUE, "
            glbSQL &= " DS_DESCRICAO VARCHAR(400) NOT NULL DEFAULT ' ' "
            glbSQL &= " CONSTRAINT PK_eSocial_Motivo_Afastamento PRIMARY KEY ("
            glbSQL &= " PKID ))"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Motivo_Afastamento ON eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            Call subAtualizaTabelaeSocial_Motivo_Afastamento1()
            Call subAtualizaTabelaeSocial_Motivo_Afastamento2()
        End If
        If Not glbRelatorioCancelado Then
            Call supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for eSocial_Motivo_Desligamento, with a 300-character description and a single
    ''' follow-up procedure.
    ''' </summary>
    Sub subCriaTabela_eSocial_Motivo_DESLIGAMENTO()
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSocial_Motivo_Desligamento", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_Motivo_Desligamento( "
            glbSQL &= " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= " CD_MOTIVO_Desligamento INTEGER NOT NULL UNIQUE, "
            glbSQL &= " DS_DESCRICAO VARCHAR(300) NOT NULL DEFAULT ' ' "
            glbSQL &= " CONSTRAINT PK_eSocial_Motivo_Desligamento PRIMARY KEY ("
            glbSQL &= " PKID ))"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Motivo_Desligamento ON eSocial_Motivo_Desligamento (CD_MOTIVO_Desligamento)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
            Call subAtualizaTabelaeSOCIAL_MOTIVO_DESLIGAMENTO1()
        End If
        If Not glbRelatorioCancelado Then
            Call supCommitTrans()
        End If
    End Sub
    ''' <summary>
    ''' Creates FuncionarioEstagio in the company database when AuditaBaseDados reports it under
    ''' "GP". Unlike the eSocial tables, it has no identity column, no separate index and no
    ''' follow-up calls, and its commit does not check glbRelatorioCancelado.
    ''' </summary>
    Sub subCriaTabela_FuncionarioEstagio()
        Call supBeginTrans()
        If Not AuditaBaseDados("GP", "FuncionarioEstagio", "", "", 0) Then
            glbSQL = "CREATE TABLE FuncionarioEstagio( "
            ' cdMatricula and sqContrato are the only columns declared NOT NULL, and together they
            ' form the primary key, so each contract holds at most one internship row.
            glbSQL &= " cdMatricula INTEGER NOT NULL, "
            glbSQL &= " sqContrato smallint NOT NULL, "
            glbSQL &= " cdnatEstagio INTEGER , "
            glbSQL &= " cdnivEstagio INTEGER,"
            glbSQL &= " dsareaEstagio VARCHAR(50),"
            glbSQL &= " nrApoliceSeguroEstagio VARCHAR(30),"
            glbSQL &= " vlBolsaEstagio VARCHAR(30),"
            glbSQL &= " dtPrevistaTerminoEstagio DATETIME,"

            ' Education institution block: CNPJ stored as FLOAT, plus address, postal code,
            ' municipality, country and state, with the state held both as an integer code and as
            ' a two-character abbreviation.
            glbSQL &= " nrCNPJEnsino FLOAT,"
            glbSQL &= " nmRazaoSocialEnsino VARCHAR(115),"
            glbSQL &= " dsEnderecoEnsino VARCHAR(80),"
            glbSQL &= " nrEnderecoEnsino VARCHAR(10),"
            glbSQL &= " nmBairroEnsino VARCHAR(60),"
            glbSQL &= " nrCepEnsino INTEGER,"
            glbSQL &= " cdMunicipioEnsino INTEGER,"
            glbSQL &= " cdPaisEnsino INTEGER,"
            glbSQL &= " cdUFEnsino INTEGER,"
            glbSQL &= " ufEnsino VARCHAR(2),"

            ' Agent block with the same layout as the institution block, except that the
            ' neighbourhood column is 80 characters instead of 60.
            glbSQL &= " nrCNPJAgente FLOAT,"
            glbSQL &= " nmRazaoSocialAgente VARCHAR(115),"
            glbSQL &= " dsEnderecoAgente VARCHAR(80),"
            glbSQL &= " nrEnderecoAgente VARCHAR(10),"
            glbSQL &= " nmBairroAgente VARCHAR(80),"
            glbSQL &= " nrCepAgente INTEGER,"
            glbSQL &= " cdMunicipioAgente INTEGER,"
            glbSQL &= " cdPaisAgente INTEGER,"
            glbSQL &= " cdUFAgente INTEGER,"
            glbSQL &= " ufAgente VARCHAR(2),"

            ' Supervisor CPF is also stored as FLOAT, alongside the supervisor's name.
            glbSQL &= " nrCPFSuperfisor FLOAT,"
            glbSQL &= " nmNomeSupervisor VARCHAR(115), "

            glbSQL &= " CONSTRAINT PK_FuncionarioEstagio PRIMARY KEY ("
            glbSQL &= " cdMatricula,sqContrato))"
            ' Runs against glbDataBaseEmpresa and glbDatabaseEmpresaODBC instead of glbDatabase;
            ' on failure the sub returns before the commit below.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
        ' Reached both after a successful create and when the table was already recorded, with no
        ' glbRelatorioCancelado check.
        Call supCommitTrans()
    End Sub
    ''' <summary>
    ''' Creates FuncionarioAvisoPrevio with nrSequencia added to the key, so one contract can hold
    ''' several notice rows, for example matricula 10, contract 1, with sequences 1 and 2, each
    ''' carrying its own notice and cancellation data.
    ''' </summary>
    Sub subCriaTabela_FuncionarioAvisoPrevio()
        Call supBeginTrans()
        If Not AuditaBaseDados("GP", "FuncionarioAvisoPrevio", "", "", 0) Then
            glbSQL = "CREATE TABLE FuncionarioAvisoPrevio( "
            glbSQL &= " cdMatricula INTEGER NOT NULL, "
            glbSQL &= " sqContrato smallint NOT NULL, "
            glbSQL &= " nrSequencia INTEGER , "
            glbSQL &= " inTipoAvisoPrevio VARCHAR(1),"
            glbSQL &= " dtAvisoPrevio DATETIME,"
            glbSQL &= " dtRescisaoPrevista DATETIME,"
            glbSQL &= " cdTipoAvisoPrevio INTEGER,"
            glbSQL &= " dsObservacao VARCHAR(255),"
            glbSQL &= " dtCancelamento DATETIME,"
            glbSQL &= " cdMotivoCAncelamento INTEGER,"
            glbSQL &= " dsObservacaoCancelamento VARCHAR(255),"
            ' inEnvioeSocial is a SMALLINT with no default, so rows inserted without it hold NULL
            ' unless the insert supplies a value.
            glbSQL &= " inEnvioeSocial SMALLINT,"
            glbSQL &= " CONSTRAINT PK_FuncionarioAvisoPrevio PRIMARY KEY ("
            glbSQL &= " cdMatricula,sqContrato,nrSequencia))"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
        Call supCommitTrans()
    End Sub
    ''' <summary>
    ''' Creates PPPEXAMESComplementares with a six-column key: rows sharing cdMatricula, sqContrato,
    ''' InExame, DtExame and sqExame are told apart only by dtExameCompl.
    ''' </summary>
    Sub subCriaTabela_PPPEXAMESComplementares()
        Call supBeginTrans()
        If Not AuditaBaseDados("GP", "PPPEXAMESComplementares", "", "", 0) Then
            glbSQL = "CREATE TABLE PPPEXAMESComplementares( "
            glbSQL &= " cdMatricula INTEGER NOT NULL, "
            glbSQL &= " sqContrato smallint NOT NULL, "
            glbSQL &= " InExame INTEGER , "
            glbSQL &= " DtExame DATETIME,"
            glbSQL &= " sqExame INTEGER,"
            glbSQL &= " dtExameCompl DATETIME,"
            glbSQL &= " dsProcedimento VARCHAR(8),"
            glbSQL &= " CONSTRAINT PK_PPPEXAMESComplementares PRIMARY KEY ("
            glbSQL &= " cdMatricula,sqContrato,InExame,DtExame,sqExame,dtExameCompl))"
            ' Runs against the company database like the two tables above; a failure calls
            ' subTrataErro and returns without reaching supCommitTrans.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
        Call supCommitTrans()
    End Sub

End Module
