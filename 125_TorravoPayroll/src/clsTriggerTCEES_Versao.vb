' Brings a company database's schema and seed data up to date for a group of TCEES tables through
' AtualizaVersao, the routine of the clsTriggerTCE_DB interface. AtualizaVersao opens a
' transaction and runs a long, ordered series of steps. Most steps are guarded by
' AuditaBaseDados_AuditaDB, so a table, column or seed row is created only when it is missing and
' later runs skip finished work. SQL text is assembled in the shared glbSQL variable and sent
' through supExecutaSQL, supCreateRecordset or supConsultaSQL against glbDatabaseEmpresaODBC. On a
' failed step the routine either calls subTrataErro, which logs glbSQL and rolls back, or simply
' leaves; reaching the end commits everything together.
Imports SULibrary
Imports VBLibrary

Public Class clsTriggerTCEES_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Creates TCES_REGISTROCONTRATO with an identity clustered key when the existence check
    ''' reports it absent, and does nothing otherwise, so repeated calls are harmless.
    ''' AtualizaVersao calls it before the steps that add CD_AREA_ATUACAO and the other
    ''' TCES_REGISTROCONTRATO columns, because those ALTER TABLE statements need the table to exist.
    ''' </summary>
    Private Sub CriarTabelaTCES_REGISTROCONTRATO()
        ' An empty column argument makes this a table-level existence check, the same pattern used
        ' with a blank column elsewhere in the file.
        If Not AuditaBaseDados_AuditaDB("GP", "TCES_REGISTROCONTRATO", "", "", 0) Then
            ' The statement is passed inline instead of through glbSQL, so subTrataErro would not
            ' see this text; its Boolean result is not examined here.
            supExecutaSQL("CREATE TABLE dbo.TCES_REGISTROCONTRATO( " & _
                                "  ID int IDENTITY(1,1) NOT NULL, " & _
                                "  CD_MATRICULA int NULL, " & _
                                "  SQ_CONTRATO int NULL, " & _
                                "  TP_INGRESSO int NULL, " & _
                                "  NR_CONTRATOTEMP varchar(15) NULL, " & _
                                "  DT_ANOCONTRATOTEMP int NULL, " & _
                                "  DT_PRAZOCONTTEMP int NULL, " & _
                                "  DT_FINALPRIMPERIODO datetime NULL, " & _
                                "  TP_BENEFICIARIO int NULL, " & _
                                "  TP_FUNDAMENTACAOLEGAL int NULL, " & _
                                "  CID_BENEFICIO varchar(5) NULL, " & _
                                "  TP_CONTAGEMTEMPBENPENSAO int NULL, " & _
                                "  CONSTRAINT PK_TCES_REGISTROCONTRATO PRIMARY KEY CLUSTERED  " & _
                                " ( " & _
                                "  ID ASC " & _
                                "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)) ", _
                                128, glbDatabaseEmpresaODBC)
        End If
    End Sub
    ''' <summary>
    ''' Runs every migration step in a fixed order inside one transaction opened at the start and
    ''' committed at the end. The order matters: tables must exist before their columns are added or
    ''' their data is backfilled, and the final recoding of CD_ESCOLARIDADE_MINIMA expects the
    ''' column added earlier. rProcura is reused for two separate queries, and r holds the seed
    ''' lookup on IMPORTACAODESTINOCAMPO.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao
        Dim r As DAORecordset
        Dim rProcura As DAORecordset

        ' Every statement that follows runs inside this transaction until supCommitTrans at the
        ' end or supRollback inside subTrataErro.
        Call supBeginTrans()

        'Melhoria #42519
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESLOCAL", "CD_INEP", " ", 0) Then
            glbSQL = "ALTER TABLE TCEESLOCAL ADD CD_INEP VARCHAR(8)"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' TCEESConc_ClassificacaoGP carries a foreign key to CONC_CLASSIFICACAO(ID), so it is
        ' created only when that parent table and its ID column exist; otherwise the whole block
        ' is skipped and nothing is logged.
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESConc_ClassificacaoGP", " ", " ", 0) Then
            If AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "ID", " ", 0) Then
                glbSQL = " CREATE TABLE TCEESConc_ClassificacaoGP ( "
                glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
                glbSQL = glbSQL & " SITUACAO_VAGA_SERVIDOR SMALLINT  NULL,"
                glbSQL = glbSQL & " ID_CONC_CLASSIFICACAO INT NULL"
                ' There is no comma before CONSTRAINT, so SQL Server reads this as a column
                ' constraint on ID_CONC_CLASSIFICACAO that names the id column. The result is
                ' still a clustered primary key on id.
                glbSQL = glbSQL & "   CONSTRAINT [PK_TCEESConc_ClassificacaoGP] PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "("
                glbSQL = glbSQL & "   [id] ASC"
                glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
                glbSQL = glbSQL & " )  "

                If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                    subTrataErro()
                    Exit Sub
                End If
                ' The foreign key is added in a second statement after the table exists. If this
                ' statement fails, subTrataErro rolls back the CREATE TABLE along with it.
                glbSQL = "ALTER TABLE TCEESConc_ClassificacaoGP ADD CONSTRAINT [FK_TCEESConcClassGP_TCEESConc_ClassGP]       FOREIGN KEY (ID_CONC_CLASSIFICACAO) REFERENCES CONC_CLASSIFICACAO (ID)"
                If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If
        End If

        'Melhoria #44254
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESConc_ClassificacaoGP", "NR_CPF_INFORMADO", " ", 0) Then
            ' After the column is added, existing classification rows that carry the fixed CPF
            ' value in CONC_Classificacao get a generated placeholder stored in NR_CPF_INFORMADO.
            glbSQL = "ALTER TABLE TCEESConc_ClassificacaoGP ADD NR_CPF_INFORMADO VARCHAR(11)"
            If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            ' Joins each TCE side row to its classification so the filter can use the CPF held on
            ' CONC_Classificacao; only TCE.ID is read in the loop.
            glbSQL = "Select TCE.ID, ID_CONC_CLASSIFICACAO"
            glbSQL = glbSQL & " FROM TCEESConc_ClassificacaoGP TCE"
            glbSQL = glbSQL & " INNER JOIN CONC_Classificacao C ON (C.ID = TCE.ID_CONC_CLASSIFICACAO)"
            glbSQL = glbSQL & " Where (C.nrCPF = 11111111111)"

            If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rProcura) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            ' numID is a running counter, so every matching row receives a distinct code. The
            ' first row gets 'TCE' plus Format6(1, "00000000"), which is 'TCE00000001', 11
            ' characters, exactly the width of VARCHAR(11).
            Dim numID As Double = 0
            While (rProcura.EOF = False)
                numID = numID + 1

                glbSQL = "Update TCEESConc_ClassificacaoGP "
                ' CONCAT builds the value on the server. The numeric part comes from local
                ' formatting, so only digits are spliced into the SQL text.
                glbSQL = glbSQL & " SET NR_CPF_INFORMADO = CONCAT('TCE','" & VB6Methods.Format6(numID, "00000000", 0, 0) & "')"
                glbSQL = glbSQL & " Where ID = " & rProcura("ID").Value

                If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' The cursor advances only after a successful UPDATE. If an update fails, the
                ' routine exits with rProcura still open.
                rProcura.MoveNext()
            End While
            rProcura.Close()

        End If


        ' TCEESPessoaGP holds extra data per person. The unique index created next on CD_PESSOA
        ' allows at most one row per person.
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESPessoaGP", " ", " ", 0) Then

            glbSQL = " CREATE TABLE TCEESPessoaGP ( "
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_PESSOA FLOAT NOT NULL,"
            glbSQL = glbSQL & " DT_RECADASTRAMENTO_ATUARIAL DATETIME NOT NULL"
            glbSQL = glbSQL & " CONSTRAINT PK_TCEESPessoaGP PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & "  ID ASC"
            glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            glbSQL = glbSQL & " )  "

            ' This result is checked with <> True and the routine exits without calling
            ' subTrataErro, so nothing is written to the log file from here.
            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_TCEESPessoaGP ON TCEESPessoaGP (CD_PESSOA)"
            If (supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub
        End If

        ' TCEESCargoGP maps each CD_CARGO to a CD_ATIVIDADETCE. Its unique index keeps one row per
        ' cargo, and many later steps add columns to this table.
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", " ", " ", 0) Then

            glbSQL = " CREATE TABLE TCEESCargoGP ( "
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_CARGO INTEGER NOT NULL,"
            glbSQL = glbSQL & " CD_ATIVIDADETCE SMALLINT NOT NULL"
            glbSQL = glbSQL & " CONSTRAINT PK_TCEESCargoGP PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & "  ID ASC"
            glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            glbSQL = glbSQL & " )  "

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_TCEESCargoGP ON TCEESCargoGP (CD_CARGO)"
            If (supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub
        End If

        ' Seeds the import-destination field cdTabela 4 / cdCampo 1001 (dtPosseCargo) only when
        ' that row is not already present.
        glbSQL = "Select * from IMPORTACAODESTINOCAMPO"
        glbSQL = glbSQL & " Where cdTabela = 4 And cdCampo = 1001"

        If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, r) <> True) Then Exit Sub

        If r.EOF Then

            ' The INSERT form depends on whether IMPORTACAODESTINOCAMPO has an nrTamanhoCampo
            ' column. With it, nrTamanhoCampo is set to 10 and dsArgumento to NULL; without it,
            ' those two columns are left out so the statement still matches the table.
            If AuditaBaseDados_AuditaDB("GP", "IMPORTACAODESTINOCAMPO", "nrTamanhoCampo", " ", 0) <> False Then
                glbSQL = "INSERT INTO dbo.IMPORTACAODESTINOCAMPO (cdTabela, cdCampo, dsCampo, tpCampo, nmCampo, nrTamanhoCampo, dsArgumento)"
                glbSQL = glbSQL & " VALUES (4, 1001, 'Data de Posse do Cargo', 8, 'dtPosseCargo', 10, NULL)"

                If (supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub
            Else
                glbSQL = "INSERT INTO dbo.IMPORTACAODESTINOCAMPO (cdTabela, cdCampo, dsCampo, tpCampo, nmCampo)"
                glbSQL = glbSQL & " VALUES (4, 1001, 'Data de Posse do Cargo', 8, 'dtPosseCargo')"

                If (supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub
            End If

        End If

        ' r is closed only on the path that reaches this line. The Exit Sub branches inside the
        ' seed block leave it open.
        r.Close()

        'Chamados - 253774 - Alterar de Data Hora para Data
        If AuditaBaseDados_AuditaDB("GP", "TCEESPessoaGP", " ", " ", 0) Then
            glbSQL = " ALTER TABLE TCEESPessoaGP"
            glbSQL = glbSQL & " ALTER COLUMN DT_RECADASTRAMENTO_ATUARIAL DATETIME"

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub

            ' Rows holding the 1900-01-01 placeholder date are turned into NULL. Because the
            ' filter matches only that exact value, repeating the block changes nothing after the
            ' first run.
            glbSQL = " UPDATE TCEESPessoaGP SET DT_RECADASTRAMENTO_ATUARIAL = NULL"
            glbSQL = glbSQL & " WHERE DT_RECADASTRAMENTO_ATUARIAL = '01/01/1900'"

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub
        End If

        'Melhoria #48484
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "CD_ESCOLARIDADE_MINIMA", "N", 2) Then
            ' In SQL Server, adding a nullable column with a DEFAULT fills existing rows with
            ' NULL, not with the default. That is why the UPDATE below backfills 0, while rows
            ' inserted later without a value receive the default.
            glbSQL = "ALTER TABLE TCEESCargoGP ADD CD_ESCOLARIDADE_MINIMA SMALLINT DEFAULT (0)"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESCargoGP set CD_ESCOLARIDADE_MINIMA = 0"
            glbSQL = glbSQL & " where CD_ESCOLARIDADE_MINIMA is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #49404
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "CD_REGIME_JURIDICO", "N", 2) Then
            ' Same add-then-backfill pattern: existing TCEESCargoGP rows end up with
            ' CD_REGIME_JURIDICO = 0 instead of NULL.
            glbSQL = "ALTER TABLE TCEESCargoGP ADD CD_REGIME_JURIDICO SMALLINT DEFAULT 0"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESCargoGP set CD_REGIME_JURIDICO = 0"
            glbSQL = glbSQL & " where CD_REGIME_JURIDICO is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #49404
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "CD_ACUMULA_CARGO", "N", 2) Then
            ' Same add-then-backfill pattern, applied to CD_ACUMULA_CARGO.
            glbSQL = "ALTER TABLE TCEESCargoGP ADD CD_ACUMULA_CARGO SMALLINT DEFAULT 0"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESCargoGP set CD_ACUMULA_CARGO = 0"
            glbSQL = glbSQL & " where CD_ACUMULA_CARGO is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #49587
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "TP_ACUMULA_CARGO", "N", 2) Then
            ' Unlike the neighbouring steps, this column is not backfilled, so rows that already
            ' exist keep NULL in TP_ACUMULA_CARGO and only new rows receive the default 0.
            glbSQL = "ALTER TABLE TCEESCargoGP ADD TP_ACUMULA_CARGO SMALLINT DEFAULT 0"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' TCEESConc_Concurso holds extra data per contest. The unique index on ID_CONC_CONCURSO
        ' allows one row per contest, and the three person columns are FLOAT so they can reference
        ' PESSOA(CDPESSOA) by foreign key.
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESConc_Concurso", " ", " ", 0) Then

            glbSQL = " CREATE TABLE TCEESConc_Concurso ( "
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " ID_CONC_CONCURSO INT NOT NULL,"
            glbSQL = glbSQL & " ID_PESSOA_AUTORIZADOR FLOAT NULL,"
            glbSQL = glbSQL & " ID_PESSOA_RESPONSAVEL Float NULL,"
            glbSQL = glbSQL & " ID_PESSOA_PRESIDENTE  Float NULL,"
            glbSQL = glbSQL & " IN_PREVISAO_ORCAMENTARIA  SMALLINT NULL,"
            glbSQL = glbSQL & " IN_IMPACTO_AUMENTO_DESPESA  SMALLINT NULL,"
            glbSQL = glbSQL & " NUMERO_ACAO VARCHAR(16) NULL,"
            glbSQL = glbSQL & " ANO_ACAO SMALLINT NULL,"
            glbSQL = glbSQL & " IN_TRANSITO_JULGADO SMALLINT NULL,"
            glbSQL = glbSQL & " DESCRICAO_ACAO VARCHAR(1000) NULL"
            glbSQL = glbSQL & " CONSTRAINT PK_TCEESConc_Concurso PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & "  ID ASC"
            glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            glbSQL = glbSQL & " )  "

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_TCEESConc_Concurso ON TCEESConc_Concurso (ID_CONC_CONCURSO)"
            ' Unlike the foreign key steps below, a failure here exits without subTrataErro.
            If (supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False) Then Exit Sub

            'Relacionamento com Servidor (Pai e Filho)
            glbSQL = "ALTER TABLE TCEESConc_Concurso ADD CONSTRAINT [FK_PESSOA-TCEESConc_Concurso]       FOREIGN KEY (ID_PESSOA_AUTORIZADOR) REFERENCES PESSOA (CDPESSOA)"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            'Relacionamento com Servidor (Pai e Filho)
            glbSQL = "ALTER TABLE TCEESConc_Concurso ADD CONSTRAINT [FK_PESSOA-TCEESConc_Concurso1]       FOREIGN KEY (ID_PESSOA_RESPONSAVEL) REFERENCES PESSOA (CDPESSOA)"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            'Relacionamento com Servidor (Pai e Filho)
            glbSQL = "ALTER TABLE TCEESConc_Concurso ADD CONSTRAINT [FK_PESSOA-TCEESConc_Concurso2]       FOREIGN KEY (ID_PESSOA_PRESIDENTE) REFERENCES PESSOA (CDPESSOA)"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            ' These three UPDATEs run right after the table is created in the same block, so they
            ' touch only rows that already exist at that point; the indicator columns have no
            ' DEFAULT.
            glbSQL = "UPDATE TCEESConc_Concurso set IN_PREVISAO_ORCAMENTARIA = 0"
            glbSQL = glbSQL & " where IN_PREVISAO_ORCAMENTARIA is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESConc_Concurso set IN_IMPACTO_AUMENTO_DESPESA = 0"
            glbSQL = glbSQL & " where IN_IMPACTO_AUMENTO_DESPESA is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESConc_Concurso set IN_TRANSITO_JULGADO = 0"
            glbSQL = glbSQL & " where IN_TRANSITO_JULGADO is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #49385
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESPessoaGP", "ANO_PROCESSO_DENEGACAO", " ", 0) Then
            ' The two denial-process columns are checked and added separately, so a database that
            ' already has one of them still gets the other.
            glbSQL = "ALTER TABLE TCEESPessoaGP ADD ANO_PROCESSO_DENEGACAO INT"
            If (supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "TCEESPessoaGP", "NUMERO_PROCESSO_DENEGACAO", " ", 0) Then
            glbSQL = "ALTER TABLE TCEESPessoaGP ADD NUMERO_PROCESSO_DENEGACAO VARCHAR(16)"
            If (supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #48445
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESPessoaGP", "LAUDO_MEDICO_APTIDAO_CARGO", " ", 0) Then
            ' Added without a DEFAULT or a backfill, so existing rows stay NULL.
            glbSQL = "ALTER TABLE TCEESPessoaGP ADD LAUDO_MEDICO_APTIDAO_CARGO SMALLINT"
            If (supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #48517

        If Not AuditaBaseDados_AuditaDB("GP", "TCES_FUNDO_PREVIDENCIA", " ", " ", 0) Then

            ' The unique index on CD_FUNDO_PREVIDENCIA allows at most one row per fund code.
            ' Unlike the other tables here, the primary key is declared without CLUSTERED and the
            ' failures call subTrataErro.
            glbSQL = "CREATE TABLE TCES_FUNDO_PREVIDENCIA (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CD_FUNDO_PREVIDENCIA SMALLINT NOT NULL  "
            glbSQL = glbSQL & "     ,CD_TIPO_FUNDO INTEGER NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_TCES_FUNDO_PREVIDENCIA PRIMARY KEY (ID))"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCES_FUNDO_PREVIDENCIA ON TCES_FUNDO_PREVIDENCIA (CD_FUNDO_PREVIDENCIA)"
            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        'Melhoria #48651
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESConc_Concurso", "IN_LIMITE_DESPESA_PESSOAL", "N", 2) Then
            ' Adds the column, then backfills existing contests with 0, following the same pattern
            ' as the TCEESCargoGP columns.
            glbSQL = "ALTER TABLE TCEESConc_Concurso ADD IN_LIMITE_DESPESA_PESSOAL SMALLINT DEFAULT 0"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESConc_Concurso set IN_LIMITE_DESPESA_PESSOAL = 0"
            glbSQL = glbSQL & " where IN_LIMITE_DESPESA_PESSOAL is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #49283
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "CD_ATIVIDADEIN", "N", 2) Then
            ' Same add-then-backfill pattern, applied to CD_ATIVIDADEIN on TCEESCargoGP.
            glbSQL = "ALTER TABLE TCEESCargoGP ADD CD_ATIVIDADEIN SMALLINT DEFAULT 0"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESCargoGP set CD_ATIVIDADEIN = 0"
            glbSQL = glbSQL & " where CD_ATIVIDADEIN is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #49580
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESPessoaGP", "IN_DECLARACAO_APOSENTADORIA", " ", 0) Then
            ' This column has no DEFAULT. The backfill sets the rows present now to 0, but rows
            ' inserted later without a value will still be NULL.
            glbSQL = "ALTER TABLE TCEESPessoaGP ADD IN_DECLARACAO_APOSENTADORIA SMALLINT"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCEESPessoaGP set IN_DECLARACAO_APOSENTADORIA = 0"
            glbSQL = glbSQL & " where IN_DECLARACAO_APOSENTADORIA is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ''Melhoria #49771
        If AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", " ", " ", 0) Then

            ' These three column additions are nested under a table-existence check, so they are
            ' skipped silently when TCEESCargoGP is absent.
            If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "CD_TIPO_PUBLICACAO", "N", 2) Then
                glbSQL = "ALTER TABLE TCEESCargoGP ADD CD_TIPO_PUBLICACAO SMALLINT DEFAULT 0"
                If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                    Call subTrataErro()
                    Exit Sub
                End If

                glbSQL = "UPDATE TCEESCargoGP set CD_TIPO_PUBLICACAO = 0"
                glbSQL = glbSQL & " where CD_TIPO_PUBLICACAO is null"

                If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

            'Melhoria #49776
            If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "CD_TIPO_BASE_LEGAL", "N", 2) Then
                glbSQL = "ALTER TABLE TCEESCargoGP ADD CD_TIPO_BASE_LEGAL SMALLINT DEFAULT 0"
                If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                    Call subTrataErro()
                    Exit Sub
                End If

                glbSQL = "UPDATE TCEESCargoGP set CD_TIPO_BASE_LEGAL = 0"
                glbSQL = glbSQL & " where CD_TIPO_BASE_LEGAL is null"

                If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

            'Melhoria #49804
            If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "URL_BASE_LEGAL", " ", 0) Then
                ' Created as VARCHAR(100). The size check near the end widens it to 1000.
                glbSQL = "ALTER TABLE TCEESCargoGP ADD URL_BASE_LEGAL VARCHAR(100) NULL"
                If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If
        End If

        'Melhoria #49516

        If Not AuditaBaseDados_AuditaDB("GP", "TCEESLOCAL", " ", " ", 0) Then

            ' TCEESLOCAL stores address and contact data per CD_LOCAL, with a unique index so each
            ' local appears only once. The earlier CD_INEP step and the later CNES and coordinate
            ' steps alter this same table.
            glbSQL = " CREATE TABLE TCEESLOCAL ( "
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_LOCAL SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_HORARIO SMALLINT, "
            glbSQL = glbSQL & " CD_PAIS SMALLINT, "
            glbSQL = glbSQL & " CD_UF SMALLINT, "
            glbSQL = glbSQL & " CD_LOGRADOURO SMALLINT, "
            glbSQL = glbSQL & " NR_ENDERECO SMALLINT, "
            glbSQL = glbSQL & " DS_COMPL_LOGRADOURO VARCHAR(50), "
            glbSQL = glbSQL & " NR_FONE VARCHAR(9), "
            glbSQL = glbSQL & " NR_DDD VARCHAR(5), "
            glbSQL = glbSQL & " CD_MUNICIPIO SMALLINT,"
            glbSQL = glbSQL & " CD_BAIRRO SMALLINT, "
            glbSQL = glbSQL & " DS_CEP VARCHAR(9)"
            glbSQL = glbSQL & " CONSTRAINT PK_TCEESLOCAL PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & "  ID ASC"
            glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            glbSQL = glbSQL & " )  "

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub

            glbSQL = "CREATE UNIQUE INDEX UX_TCEESLocal ON TCEESLocal (CD_Local)"
            If (supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub
        End If

        'Melhoria #49686
        Call CriarTabelaTCES_REGISTROCONTRATO()

        'Melhoria #52670
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCessaoGP", " ", " ", 0) Then

            ' TCEESCessaoGP records cession terms per contract. Every column after ID is NOT NULL.
            glbSQL = " CREATE TABLE TCEESCessaoGP ( "
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_MATRICULA INT NOT NULL,"
            glbSQL = glbSQL & " SQCONTRATO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " NUMERO_TERMO VARCHAR(15) NOT NULL,"
            glbSQL = glbSQL & " ANO_TERMO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_GESTORA VARCHAR(11) NOT NULL,"
            glbSQL = glbSQL & " NOME_GESTORA VARCHAR(200) NOT NULL,"
            glbSQL = glbSQL & " CNPJ_GESTORA VARCHAR(14) NOT NULL,"
            glbSQL = glbSQL & " CD_PREV_GESTORA tinyint NOT NULL,"
            glbSQL = glbSQL & " CD_FUNDO_GESTORA tinyint NOT NULL,"
            glbSQL = glbSQL & " CNPJ_FUNDO_GESTORA VARCHAR(14) NOT NULL,"
            glbSQL = glbSQL & " CARGO_GESTORA VARCHAR(200) NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCEESCessaoGP PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & "  ID ASC"
            glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            glbSQL = glbSQL & " )  "

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub

            ' The unique index spans (CD_MATRICULA, SQCONTRATO), so each employee contract can
            ' have only one cession row. The index shares its name with the table.
            glbSQL = "CREATE UNIQUE INDEX TCEESCessaoGP ON TCEESCessaoGP (CD_MATRICULA, SQCONTRATO)"
            If (supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub
        End If

        'Melhoria #44180
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "AREA_FORMACAO", " ", 0) Then
            ' Added without a DEFAULT, so existing rows stay NULL.
            glbSQL = "ALTER TABLE TCEESCargoGP ADD AREA_FORMACAO VARCHAR(250) NULL"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #52666
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", "HABILITACAO_INVESTIDURA", " ", 0) Then
            glbSQL = "ALTER TABLE TCEESCargoGP ADD HABILITACAO_INVESTIDURA VARCHAR(250) NULL"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Necessário para correção da URL do CargoGP
        If AuditaBaseDados_AuditaDB("GP", "TCEESCargoGP", " ", " ", 0) Then
            ' Reads the declared size of URL_BASE_LEGAL from the catalog. For varchar,
            ' sys.all_columns.max_length is in bytes, which equals the character count, so a
            ' VARCHAR(100) column reads 100.
            glbSQL = "  Select c.max_length tamanho "
            glbSQL = glbSQL & " From sys.all_columns C WITH(NOLOCK) "
            glbSQL = glbSQL & " INNER Join sys.types T With(NOLOCK) On T.user_type_id = C.user_type_id "
            glbSQL = glbSQL & " WHERE C.object_id = Object_Id('TCEESCargoGP') and C.Name = 'URL_BASE_LEGAL'"

            If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rProcura) = False Then Call subTrataErro() : Exit Sub

            ' Any size other than 1000 triggers the widening. After the first successful run the
            ' catalog reports 1000, so the ALTER is skipped from then on.
            If rProcura("tamanho").Value <> 1000 Then
                glbSQL = " ALTER TABLE TCEESCargoGP"
                glbSQL = glbSQL & " ALTER COLUMN url_base_legal varchar(1000) "

                If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then Exit Sub

            End If
            rProcura.Close()
        End If

        'Melhoria #54211
        If Not AuditaBaseDados_AuditaDB("GP", "TCES_REGISTROCONTRATO", "CD_AREA_ATUACAO", "N", 2) Then
            ' Adds CD_AREA_ATUACAO and backfills existing contract rows with 0. This relies on
            ' CriarTabelaTCES_REGISTROCONTRATO having run just before.
            glbSQL = "ALTER TABLE TCES_REGISTROCONTRATO ADD CD_AREA_ATUACAO SMALLINT DEFAULT 0"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCES_REGISTROCONTRATO set CD_AREA_ATUACAO = 0"
            glbSQL = glbSQL & " where CD_AREA_ATUACAO is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
        'Melhoria #55172
        If Not AuditaBaseDados_AuditaDB("GP", "TCES_REGISTROCONTRATO", "CD_UNI_GESTORA_INST_BENEFICIO", " ", 0) Then
            ' Added as a nullable VARCHAR(11) with no default, so existing rows keep NULL.
            glbSQL = "ALTER TABLE TCES_REGISTROCONTRATO ADD CD_UNI_GESTORA_INST_BENEFICIO VARCHAR(11) NULL"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #56273
        If Not AuditaBaseDados_AuditaDB("GP", "TCES_REGISTROCONTRATO", "CD_GRAU_PARENTESCO_INST_BENEFICIO", "N", 2) Then
            ' Added without a DEFAULT or a backfill, so existing rows stay NULL even though the
            ' check uses the same arguments as the defaulted numeric columns.
            glbSQL = "ALTER TABLE TCES_REGISTROCONTRATO ADD CD_GRAU_PARENTESCO_INST_BENEFICIO SMALLINT"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #53661
        If Not AuditaBaseDados_AuditaDB("GP", "TCES_FUNDO_PREVIDENCIA", "CD_SUBMETIDOTETORGPS", "N", 2) Then
            ' Same add-then-backfill pattern, applied to the pension-fund table.
            glbSQL = "ALTER TABLE TCES_FUNDO_PREVIDENCIA ADD CD_SUBMETIDOTETORGPS SMALLINT DEFAULT 0"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE TCES_FUNDO_PREVIDENCIA set CD_SUBMETIDOTETORGPS = 0"
            glbSQL = glbSQL & " where CD_SUBMETIDOTETORGPS is null"

            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma) <> True) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #57640
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESLOCAL", "CD_CNES", " ", 0) Then
            ' This step passes 0 as the second argument, where most column additions pass 512.
            glbSQL = "ALTER TABLE TCEESLOCAL ADD CD_CNES VARCHAR(7);"
            If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #57874
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESLOCAL", "NM_LATITUDE", " ", 0) Then
            ' Because the column is NOT NULL with a DEFAULT, SQL Server fills existing rows with 0
            ' during the ALTER, so no separate backfill UPDATE is needed. DECIMAL(8,6) keeps two
            ' digits before the decimal point.
            glbSQL = "ALTER TABLE TCEESLOCAL ADD NM_LATITUDE DECIMAL(8,6) NOT NULL DEFAULT 0;"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Melhoria #57874
        If Not AuditaBaseDados_AuditaDB("GP", "TCEESLOCAL", "NM_LONGITUDE", " ", 0) Then
            glbSQL = "ALTER TABLE TCEESLOCAL ADD NM_LONGITUDE DECIMAL(8,6) NOT NULL DEFAULT 0;"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'Ajuste para o modelo remessa 2.0
        Dim Existe As Boolean

        ' Recodes CD_ESCOLARIDADE_MINIMA to a new numbering. Any stored value above 9 is taken as
        ' a sign that the recode has already run, and the block is then skipped.
        Existe = supExisteSQL("Select top 1 CD_ESCOLARIDADE_MINIMA from TCEESCargoGP WHERE CD_ESCOLARIDADE_MINIMA > 9", 512, glbDatabaseEmpresaODBC)

        If Existe = False Then
            ' The updates run from the highest code downward so that no row is moved twice. For
            ' example, 9 becomes 11 before 7 becomes 9, so the new 9s are not touched again; 2
            ' becomes 3 last, after the old 3s have already moved to 4. No old value maps to 5,
            ' and the return values are not checked.
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 11 WHERE CD_ESCOLARIDADE_MINIMA = 9 ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 10 WHERE CD_ESCOLARIDADE_MINIMA = 8 ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 9 WHERE CD_ESCOLARIDADE_MINIMA = 7 ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 8 WHERE CD_ESCOLARIDADE_MINIMA = 6 ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 7 WHERE CD_ESCOLARIDADE_MINIMA = 5 ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 6 WHERE CD_ESCOLARIDADE_MINIMA = 4 ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 4 WHERE CD_ESCOLARIDADE_MINIMA = 3 ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE TCEESCargoGP SET CD_ESCOLARIDADE_MINIMA = 3 WHERE CD_ESCOLARIDADE_MINIMA = 2 ", 512, glbDatabaseEmpresaODBC)
        End If

        ' Commits every change made since supBeginTrans. Only a run that reaches this line keeps
        ' its changes.
        supCommitTrans()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Records the failing SQL from glbSQL and the current Err number and message as two lines in
    ''' locFile, then rolls back the transaction opened in AtualizaVersao. Callers exit right after
    ''' calling it, so nothing else runs in that transaction.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
        ' ErrorToString() without an argument returns the text of the current Err, so this must
        ' run before anything else clears or replaces the error.
        VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
        Call supRollback()
    End Sub
End Class
