' Brings the company database and a shared reference database up to a newer schema through guarded
' steps: each step asks AuditaBaseDados about a table or column and only issues DDL when the
' answer allows it. The column additions and subCriaCampo run against the company connection
' (glbDataBaseEmpresa), while the eSocial lookup tables are created and seeded through glbDatabase
' under the "GPG" key, inside a transaction opened by supBeginTrans. The two conversion routines
' copy data from a *Padrao table into its live counterpart, then call the matching subExcluiTabela
' routine, and commit only while glbRelatorioCancelado is still False. Every statement is built in
' the shared glbSQL global, so each one must be executed before the next overwrites it.
Imports SULibrary

Partial Module GpSchemaUpgrades
    ''' <summary>
    ''' Adds twelve columns to FuncionarioPadrao one at a time, each guarded so that a column is
    ''' skipped when AuditaBaseDados returns True for it. The NOT NULL columns carry a DEFAULT so
    ''' the ALTER can succeed on a table that already holds rows: existing rows get 0 for INTEGER
    ''' columns and a single space for varchar columns. The first failing ALTER calls subTrataErro
    ''' and skips the remaining columns, so a later run starts again at the first column still
    ''' reported missing.
    ''' </summary>
    Public Sub subAtualizaTabelaFuncionarioPadrao()
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "indAdmissao", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD indAdmissao INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "nrProcessoJudicialAdmissao", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD nrProcessoJudicialAdmissao varchar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "indProvimento", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD indProvimento INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "tpContrato", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD tpContrato INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "cdMotivoContratoTemporario", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD cdMotivoContratoTemporario INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "cdNaturezaAtividade", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD cdNaturezaAtividade INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "dtNomeacao", "", 0) Then
            ' This column has no NOT NULL or DEFAULT, so it is nullable and existing rows hold
            ' NULL in dtNomeacao; code reading it must allow for that.
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD dtNomeacao DateTime "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "dsSalarioVariavel", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD dsSalarioVariavel varchar(90) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "cdTipoReintegracao", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD cdTipoReintegracao INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "nrProcessoJudicialReintegracao", "", 0) Then
            ' Unlike nrProcessoJudicialAdmissao, this varchar is declared NULL with no default, so
            ' existing rows get NULL rather than a space.
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD nrProcessoJudicialReintegracao varchar(20) NULL "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "nrLeiAnistia", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD nrLeiAnistia INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro() : Exit Sub
        End If
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "inReintegracaoPagaJuizo", "", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD inReintegracaoPagaJuizo INTEGER NOT NULL DEFAULT 0"
            ' This is the last step, so no Exit Sub is needed after subTrataErro.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Replaces NULLs in PppInstalacao.dsObservacao with a single space. The UPDATE runs when
    ''' AuditaBaseDados returns True, with a space passed as its fourth argument. On failure,
    ''' control jumps to Erro, which ends the Sub without calling subTrataErro.
    ''' </summary>
    Private Sub subAtualizaTabelaInstalacao()
        If AuditaBaseDados("GP", "PppInstalacao", "dsObservacao", " ", 0) Then
            ' The literal goes through supDuplicaAspas before it is wrapped in double quotes. The
            ' WHERE clause limits the change to NULL rows, so existing text is left as it is.
            glbSQL = "UPDATE PppInstalacao set dsObservacao = """ & supDuplicaAspas(" ") & """"
            glbSQL = glbSQL & " where dsObservacao is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then GoTo Erro
        End If
        Exit Sub
Erro:
    End Sub

    ''' <summary>
    ''' Moves EnderecoPessoaPadrao data into EnderecoPessoa and removes the source table inside one
    ''' transaction. It returns before any transaction starts when AuditaBaseDados or
    ''' supTrataDependenciaTabela returns False for the table.
    ''' </summary>
    Public Sub subConverteEnderecoPessoaPadrao()
        Dim rsRecord As New clsContainer, TempContainer As New clsContainerDB

        If Not AuditaBaseDados("GP", "EnderecoPessoaPadrao", "", "", 0) Then Exit Sub
        If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, _
                     glbPlataforma, "EnderecoPessoaPadrao", "", 2) = False Then Exit Sub
        Call supBeginTrans()
        ' Selects every column, so the copy loop below can map each one by name onto the target
        ' container.
        rsRecord.LoadFromSQL("Select * from EnderecoPessoaPadrao", glbDatabaseEmpresaODBC, 0, False)
        With rsRecord
            .MoveFirst()
            If Not .EOF Then
                ' Alimenta Endereço Pessoa
                TempContainer.InicializarDB("EnderecoPessoa", _
                                          glbDatabaseEmpresaODBC, 2)
                ' Field indexes run from 1 to FieldCount. Each source value is written as a string
                ' into the target field with the same name, so EnderecoPessoa must have a field
                ' for every column of EnderecoPessoaPadrao. Only the row current after MoveFirst
                ' is copied.
                For i As Short = 1 To .FieldCount
                    TempContainer.FieldByName(.Field(i).Name).AsString = .Fields(.Field(i).Name).AsString
                Next
                ' This only marks the container for insertion; nothing is written until Executar
                ' runs.
                TempContainer.Servico = enumContainerDBServico.cdbIncluir
            End If
        End With
        ' Executa o container
        If TempContainer.Executar = False Then
            ' When Executar fails, the transaction is rolled back before
            ' subExcluiTabelaEnderecoPessoaPadrao is reached, so the source table remains and the
            ' conversion can run again.
            Call supRollback()
        Else
            'Exclui tabela EnderecoPessoaPadrao
            Call subExcluiTabelaEnderecoPessoaPadrao
            ' The removal runs inside the open transaction. If glbRelatorioCancelado has been set
            ' by this point, the transaction is rolled back instead of committed.
            If glbRelatorioCancelado = False Then
                Call supCommitTrans()
            Else
                Call supRollback()
            End If
        End If

        ' Releases both containers once the transaction has been resolved.
        rsRecord = Nothing
        TempContainer = Nothing
    End Sub

    ''' <summary>
    ''' Follows the same flow as subConverteEnderecoPessoaPadrao, but copies PessoaPadrao into
    ''' Pessoa and ends by calling subExcluiTabelaPessoaPadrao.
    ''' </summary>
    Public Sub subConvertePessoaPadrao()
        Dim rsRecord As New clsContainer, TempContainer As New clsContainerDB

        If Not AuditaBaseDados("GP", "PessoaPadrao", "", "", 0) Then Exit Sub
        If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, _
                     glbPlataforma, "PessoaPadrao", "", 2) = False Then Exit Sub
        Call supBeginTrans()
        rsRecord.LoadFromSQL("Select * from PessoaPadrao", glbDatabaseEmpresaODBC, 0, False)
        With rsRecord
            .MoveFirst()
            If Not .EOF Then
                ' Alimenta Pessoa
                TempContainer.InicializarDB("Pessoa", _
                                          glbDatabaseEmpresaODBC, 2)
                ' Columns are mapped by name, so Pessoa needs a field named like each PessoaPadrao
                ' column, or FieldByName will not find a target.
                For i As Short = 1 To .FieldCount
                    TempContainer.FieldByName(.Field(i).Name).AsString = .Fields(.Field(i).Name).AsString
                Next
                TempContainer.Servico = enumContainerDBServico.cdbIncluir
            End If
        End With
        ' Executa o container
        If TempContainer.Executar = False Then
            Call supRollback()
        Else
            'Exclui tabela PessoaPadrao
            Call subExcluiTabelaPessoaPadrao
            If glbRelatorioCancelado = False Then
                Call supCommitTrans()
            Else
                Call supRollback()
            End If
        End If

        rsRecord = Nothing
        TempContainer = Nothing
    End Sub

    ''' <summary>
    ''' Adds one column when AuditaBaseDados returns False for it, choosing the type from a
    ''' one-letter code. For example, subCriaCampo("Tab", "cdX", "V", 30) builds "ALTER TABLE Tab
    ''' ADD cdX varchar (30) NOT NULL DEFAULT ' '". With "I", the same call gives "INTEGER NOT NULL
    ''' DEFAULT 0", and pTamanho is ignored. The parameters are untyped, so the comparisons and the
    ''' concatenation are late-bound.
    ''' </summary>
    Public Sub subCriaCampo(ByVal PTabela, ByVal PCampo, ByVal PTipo, ByVal pTamanho)

        ' When this returns True, the Sub exits and nothing is altered.
        If AuditaBaseDados("GP", PTabela, PCampo, "", 0) = True Then Exit Sub
        glbSQL = "ALTER TABLE " & PTabela & " ADD " & PCampo
        If PTipo = "I" Then
            glbSQL = glbSQL & " INTEGER NOT NULL DEFAULT 0"
        ElseIf PTipo = "V" Then
            glbSQL = glbSQL & " varchar (" & pTamanho & ")" _
                            & " NOT NULL DEFAULT ' '"
        Else 'Data  
            ' Any PTipo other than "I" or "V" reaches this branch and produces a nullable Datetime
            ' column with no default.
            glbSQL = glbSQL & " Datetime"
        End If
        ' A failure calls subTrataErro and the Sub then ends normally; the caller is not told that
        ' the column was not added.
        If Not supCreateRecordset(glbSQL, 128, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.snpNaoRetornaDado, glbPlataforma) Then subTrataErro()

    End Sub

    ''' <summary>
    ''' Creates and fills the eSocial_PAIS lookup in the reference database (glbDatabase, audit key
    ''' "GPG"), not in the company database. The transaction is opened before the check, so the
    ''' commit at the end also runs when the table is already present.
    ''' </summary>
    Public Sub subCriaTabela_eSocial_Pais()
        'Código
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSocial_PAIS", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_PAIS( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            ' CD_PAIS is declared UNIQUE here and also gets UX_eSocial_Pais below, so each country
            ' code can appear only once. PKID is the identity surrogate primary key.
            glbSQL = glbSQL & " CD_PAIS INTEGER NOT NULL UNIQUE, "
            glbSQL = glbSQL & " DS_PAIS VARCHAR(100) NOT NULL DEFAULT ' ', "
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_PAIS PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            ' On failure, subTrataErro runs and the Sub exits before it reaches supCommitTrans.
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Pais ON eSocial_Pais (CD_PAIS)"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            ' The ten fill routines run in this order after the unique index exists, so a CD_PAIS
            ' value repeated across them fails against the index.
            Call subAtualizaTabelaeSocial_Pais1()
            Call subAtualizaTabelaeSocial_Pais2()
            Call subAtualizaTabelaeSocial_Pais3()
            Call subAtualizaTabelaeSocial_Pais4()
            Call subAtualizaTabelaeSocial_Pais5()
            Call subAtualizaTabelaeSocial_Pais6()
            Call subAtualizaTabelaeSocial_Pais7()
            Call subAtualizaTabelaeSocial_Pais8()
            Call subAtualizaTabelaeSocial_Pais9()
            Call subAtualizaTabelaeSocial_Pais10()
        End If

        ' The commit is skipped when glbRelatorioCancelado is True.
        If glbRelatorioCancelado = False Then Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Uses the same create, index and fill pattern as the country table, with a 200-character
    ''' description, CD_SITUACAO_CAT as the unique code, and three fill routines.
    ''' </summary>
    Public Sub subCriaTabela_eSOCIAL_SITUCAO_GERADORA_CAT()
        'Código
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSOCIAL_SITUCAO_GERADORA_CAT", "", "", 0) Then
            glbSQL = "CREATE TABLE eSOCIAL_SITUCAO_GERADORA_CAT( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " CD_SITUACAO_CAT INTEGER NOT NULL UNIQUE, "
            glbSQL = glbSQL & " DS_DESCRICAO VARCHAR(200) NOT NULL DEFAULT ' ', "
            glbSQL = glbSQL & " CONSTRAINT PK_eSOCIAL_SITUCAO_GERADORA_CAT PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            ' A failed CREATE exits before the index and the fill routines run, which leaves the
            ' transaction uncommitted.
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_eSOCIAL_SITUCAO_GERADORA_CAT ON eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT)"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            ' The fill routines run only in the same call that created the table; a later run
            ' finds the table present and does not call them again.
            Call subAtualizaTabelaeSOCIAL_SITUCAO_GERADORA_CAT1()
            Call subAtualizaTabelaeSOCIAL_SITUCAO_GERADORA_CAT2()
            Call subAtualizaTabelaeSOCIAL_SITUCAO_GERADORA_CAT3()
        End If

        If glbRelatorioCancelado = False Then Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Uses the same pattern for eSOCIAL_NATUREZA_LESAO, with a 200-character description and a
    ''' single fill routine.
    ''' </summary>
    Public Sub subCriaTabela_eSOCIAL_NATUREZA_LESAO()
        'Código
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSOCIAL_NATUREZA_LESAO", "", "", 0) Then
            glbSQL = "CREATE TABLE eSOCIAL_NATUREZA_LESAO( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " CD_NATUREZA_LESAO INTEGER NOT NULL UNIQUE, "
            glbSQL = glbSQL & " DS_DESCRICAO VARCHAR(200) NOT NULL DEFAULT ' ', "
            glbSQL = glbSQL & " CONSTRAINT PK_eSOCIAL_NATUREZA_LESAO PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_eSOCIAL_NATUREZA_LESAO ON eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO)"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            ' A single routine provides all the rows of this lookup.
            Call subAtualizaTabelaeSOCIAL_NATUREZA_LESAO1()
        End If

        If glbRelatorioCancelado = False Then Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Unlike the other lookups, this table is seeded inline with four fixed rows, codes 1 to 4,
    ''' instead of through separate fill routines.
    ''' </summary>
    Public Sub subCriaTabela_eSOCIAL_TIPO_INSCRICAO()
        'Código
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSOCIAL_TIPO_INSCRICAO", "", "", 0) Then
            glbSQL = "CREATE TABLE eSOCIAL_TIPO_INSCRICAO( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " CD_TIPO_INSCRICAO INTEGER NOT NULL UNIQUE, "
            glbSQL = glbSQL & " DS_DESCRICAO VARCHAR(100) NOT NULL DEFAULT ' ', "
            glbSQL = glbSQL & " CONSTRAINT PK_eSOCIAL_TIPO_INSCRICAO PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_eSOCIAL_TIPO_INSCRICAO ON eSOCIAL_TIPO_INSCRICAO (CD_TIPO_INSCRICAO)"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub


            ' The codes are quoted literals written into an INTEGER column, so this relies on the
            ' database converting the string to an integer.
            glbSQL = "insert into eSOCIAL_TIPO_INSCRICAO (CD_TIPO_INSCRICAO,DS_DESCRICAO) values ('1','CNPJ')"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub
            glbSQL = "insert into eSOCIAL_TIPO_INSCRICAO (CD_TIPO_INSCRICAO,DS_DESCRICAO) values ('2','CPF')"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub
            ' A failure on any insert stops the remaining inserts and the commit, so the table can
            ' be left with only some of its four rows.
            glbSQL = "insert into eSOCIAL_TIPO_INSCRICAO (CD_TIPO_INSCRICAO,DS_DESCRICAO) values ('3','CAEPF (Cadastro de Atividade Econômica de Pessoa Física)')"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub
            glbSQL = "insert into eSOCIAL_TIPO_INSCRICAO (CD_TIPO_INSCRICAO,DS_DESCRICAO) values ('4','CNO (Cadastro Nacional de Obra)')"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

        End If

        If glbRelatorioCancelado = False Then Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Uses the same pattern for body parts, with the widest description (500 characters) and two
    ''' fill routines run after the unique index on CD_PARTE.
    ''' </summary>
    Public Sub subCriaTabela_eSOCIAL_PARTE_ATINGIDA_CAT()
        'Código
        Call supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSOCIAL_PARTE_ATINGIDA_CAT", "", "", 0) Then
            glbSQL = "CREATE TABLE eSOCIAL_PARTE_ATINGIDA_CAT( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " CD_PARTE INTEGER NOT NULL UNIQUE, "
            glbSQL = glbSQL & " DS_DESCRICAO VARCHAR(500) NOT NULL DEFAULT ' ', "
            glbSQL = glbSQL & " CONSTRAINT PK_eSOCIAL_PARTE_ATINGIDA_CAT PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_eSOCIAL_PARTE_ATINGIDA_CAT ON eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE)"
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpNaoRetornaDado, _
                                  glbPlataforma) Then subTrataErro() : Exit Sub

            ' The two routines run in order, and together they must not repeat a CD_PARTE value
            ' because of the unique index.
            Call subAtualizaTabelaeSOCIAL_PARTE_ATINGIDA_CAT1()
            Call subAtualizaTabelaeSOCIAL_PARTE_ATINGIDA_CAT2()

        End If

        If glbRelatorioCancelado = False Then Call supCommitTrans()

    End Sub

End Module
