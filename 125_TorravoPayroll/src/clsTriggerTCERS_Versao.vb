' Brings the company database up to the schema this payroll module expects. It creates missing
' tables and indexes, seeds some of them, and adds or renames columns in older tables.
' AtualizaVersao drives everything inside one transaction: it runs the base-table creators, then
' the loader, then the SiapcCadastro column migration, then the newer creators and four inline
' CREATE blocks, and commits at the end. Every step first asks AuditaBaseDados or
' AuditaBaseDados_AuditaDB whether the object exists and skips the work when it does, so a repeat
' run finds most objects already present. Each SQL statement is built in the shared glbSQL, which
' subTrataErro also reads when it logs a failure.
Imports VBLibrary
Imports GP.Comum
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

''' <summary>
''' Implementing clsTriggerTCE_DB lets code that holds that interface run this class's
''' AtualizaVersao without knowing the concrete class.
''' </summary>
Public Class clsTriggerTCERS_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Runs every upgrade step in a fixed order between supBeginTrans and supCommitTrans. The
    ''' private helpers handle their own failures and return normally, so only the inline blocks
    ''' below can leave this Sub early through a GoTo.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao
        ' The transaction opened here is committed only on the normal path that reaches
        ' supCommitTrans. The error label below handles rollback for one group of statements.
        Call supBeginTrans()

        ' Tables are created before they are populated. The column migration runs after
        ' SelleBexSiapcCadastro is known to exist.
        Call CriarTabelasBaseTec()
        Call PopularTabelasBaseTec()
        ' A new SelleBexSiapcCadastro is created with nmRespControle VARCHAR(70). The migration
        ' body runs only when the check on that column fails.
        Call AjustarTabelaSellebexSiapcCadastro()

        ' These creators either ignore a failed CREATE or simply return, so a failure inside one
        ' of them does not stop the following steps or the final commit.
        Call CriaTabela_SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL()
        Call CriaTabelaSELLEBEX_VERBAS_SAUDE()
        Call CriaTabela_SELLEBEX_TIPO_CARGO_EMPREGO()
        Call CriaTabela_SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO()
        Call CriaTabela_SELLEBEX_ArquivosSeq()
        Call CriaTabela_SELLEBEX_CODIGO_ORGAO()

        ' Each inline block creates its table and, only on that same run, its unique index. A
        ' table that already exists is never given a missing index here.
        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_RESSARCIMENTO", " ", " ", 0) Then
            glbSQL = " CREATE TABLE SELLEBEX_RESSARCIMENTO ( "
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_MATRICULA INT NOT NULL,"
            glbSQL = glbSQL & " SQ_CONTRATO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " DT_INICIO DATETIME NOT NULL,"
            glbSQL = glbSQL & " IN_RESSARCIMENTO SMALLINT NOT NULL)"

            ' If either statement in this block fails, control jumps to Erro_SQL, which skips the
            ' remaining steps and the supCommitTrans call.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                GoTo Erro_SQL
            End If

            ' Allows at most one row per (CD_MATRICULA, SQ_CONTRATO, DT_INICIO). For example, two
            ' rows for matrícula 10, contract 1 with the same DT_INICIO fail on the second insert,
            ' while a different DT_INICIO is accepted.
            glbSQL = "CREATE UNIQUE INDEX UX_SELLEBEX_RESSARCIMENTO ON SELLEBEX_RESSARCIMENTO (CD_MATRICULA, SQ_CONTRATO, DT_INICIO)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                GoTo Erro_SQL
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_VERBAS_LEIS", " ", " ", 0) Then
            glbSQL = " CREATE TABLE SELLEBEX_VERBAS_LEIS ( "
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_VERBA SMALLINT NOT NULL,"
            glbSQL = glbSQL & " NR_LEI_VERBA VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " DS_LEI_VERBA VARCHAR(100) NOT NULL)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                GoTo Erro_SQL
            End If

            ' The unique index on CD_VERBA alone limits each verba to a single law number and
            ' description.
            glbSQL = "CREATE UNIQUE INDEX UX_SELLEBEX_VERBAS_LEIS ON SELLEBEX_VERBAS_LEIS (CD_VERBA)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                GoTo Erro_SQL
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_VINCULO_EMPREGATICIO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE SELLEBEX_VINCULO_EMPREGATICIO (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CD_VINCULO_EMPREGATICIO SMALLINT NOT NULL  "
            glbSQL = glbSQL & "     ,CD_TIPO INTEGER NULL "
            ' ID is the clustered primary key. CD_VINCULO_EMPREGATICIO is kept unique by the index
            ' that follows, and CD_TIPO may be NULL.
            glbSQL = glbSQL & " CONSTRAINT PK_SELLEBEX_VINCULO_EMPREGATICIO PRIMARY KEY (ID))"

            ' This block differs from its neighbours. It passes 0 rather than 128, and on failure
            ' it goes to USUAL_Error, which logs the statement and rolls back instead of just
            ' leaving.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                GoTo USUAL_Error
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_SELLEBEX_VINCULO_EMPREGATICIO ON SELLEBEX_VINCULO_EMPREGATICIO (CD_VINCULO_EMPREGATICIO)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                GoTo USUAL_Error
            End If
        End If

        ' CriarTabelasBaseTec has already run CriaTabelaCargoObservacao, so this body runs only
        ' when that earlier call left no table behind. It uses supExecutaSQL directly instead of
        ' supCreateRecordset.
        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEXCargoObservacoes", " ", " ", 0) Then
            glbSQL = " CREATE TABLE SELLEBEXCargoObservacoes ( "
            glbSQL = glbSQL & " CdCargo INTEGER NOT NULL, "
            glbSQL = glbSQL & " DsCargo VARCHAR(50) NOT NULL) "

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Erro_SQL
        End If

        ' Reached only when no GoTo fired. Everything created or migrated above becomes permanent
        ' here.
        Call supCommitTrans()

        Exit Sub

' Reached only from the SELLEBEX_VINCULO_EMPREGATICIO block. The failed statement is still in
' glbSQL, so subTrataErro logs it before the rollback. Execution then falls into Erro_SQL and the
' Sub ends.
USUAL_Error:
        Call subTrataErro()
        Call supRollback()
' Label with no statements: any jump here ends the Sub at once, with no commit and no rollback
' issued by this method.
Erro_SQL:
    End Sub

    ''' <summary>
    ''' Builds a table where SeqNumero must be unique, so each sequence number can be recorded only
    ''' once; inserting a repeated SeqNumero fails on UC_SeqNumero.
    ''' </summary>
    Private Sub CriaTabela_SELLEBEX_ArquivosSeq()
        ' A multi-line string literal: the embedded line breaks and tabs become part of the
        ' statement as whitespace, which the server ignores.
        Dim sql = "CREATE TABLE SELLEBEX_ARQUIVOSSEQ(
	                        Id int IDENTITY(1,1) PRIMARY KEY,
	                        SeqNumero int not null,
	                        DataImportacao Date not null,
	                        CONSTRAINT UC_SeqNumero UNIQUE (SeqNumero))"
        If Not AuditaBaseDados("GP", "SELLEBEX_ARQUIVOSSEQ", "", " ", 0) Then
            ' The result of the CREATE is not acted on, because the Then branch is empty. A
            ' failure here goes unnoticed by the caller.
            If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
            End If
        End If
    End Sub

    Private Sub CriaTabela_SELLEBEX_TIPO_CARGO_EMPREGO()
        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_TIPO_CARGO_EMPREGO", " ", " ", 0) Then
            ' The unique pair (CD_TIPO_CARGO, NATUREZA_CARGO) lets a code appear once per nature
            ' character. For example, (5,'A') and (5,'B') can coexist, but a second (5,'A') is
            ' rejected.
            If Not supCreateRecordset("CREATE TABLE dbo.SELLEBEX_TIPO_CARGO_EMPREGO" &
                                  " (ID_TIPO_CARGO_EMPREGO  INTEGER IDENTITY(1,1) PRIMARY KEY," &
                                  " CD_TIPO_CARGO           INTEGER NOT NULL," &
                                  " NATUREZA_CARGO      CHAR(1) NOT NULL," &
                                  " CONSTRAINT UQ_SELLEBEX_TIPO_CARGO_EMPREGO UNIQUE(CD_TIPO_CARGO, NATUREZA_CARGO)" &
                                  " ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps run in a strict order: drop an old foreign key if present, create the table if
    ''' missing, then add each later column that is absent. A failure in either of the first two
    ''' steps returns before any column is added.
    ''' </summary>
    Private Sub CriaTabela_SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO()
        ' The third argument names a foreign-key prefix. SQL Server generates names of this shape
        ' for unnamed constraints and ends them with a per-database suffix, so the batch finds the
        ' real name at runtime and drops it through dynamic EXECUTE. In LIKE, each underscore
        ' matches any single character.
        If AuditaBaseDados("GP", "SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO", "FK__SELLEBEX_DEPA__CD", "", 0) = False Then
            If Not supCreateRecordset("DECLARE @FK_CONSTRAINT_NAME sysname
                        SELECT
                            @FK_CONSTRAINT_NAME = CONSTRAINT_NAME
                        FROM
                            INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS
                        WHERE
                            CONSTRAINT_NAME LIKE 'FK__SELLEBEX_DEPA__CD_IN%' 
                        IF (@FK_CONSTRAINT_NAME IS NOT NULL) 
                            BEGIN EXECUTE ('ALTER TABLE [dbo].[SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO] DROP CONSTRAINT ' + @FK_CONSTRAINT_NAME)
                        END", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                ' Leaving here skips table creation and every column addition below, so they are
                ' retried only on a later run.
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO", " ", " ", 0) Then
            ' A freshly created table still carries the unique constraint on CD_LOCAL_TRABALHO,
            ' but it lacks the three columns below. The same run therefore adds
            ' VALOR_LOCAL_CONTABIL and drops that constraint straight away.
            If Not supCreateRecordset("CREATE TABLE dbo.SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO" &
                                  " (ID_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO  INTEGER IDENTITY(1,1) PRIMARY KEY," &
                                  " CD_LOCAL_TRABALHO                       SMALLINT NOT NULL," &
                                  " CODIGO_ORGAO                            VARCHAR(255) NOT NULL," &
                                  " CONSTRAINT UQ_SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO UNIQUE(CD_LOCAL_TRABALHO)" &
                                  " ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If AuditaBaseDados("GP", "SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO", "REFERENCIA_LOCAL_CONTABIL", "", 0) = False Then
            ' CHAR with no length is CHAR(1). In SQL Server, adding a nullable column with a
            ' DEFAULT leaves existing rows NULL, which is why the UPDATE that follows backfills
            ' them with ''. Results of funExecutaSQLEx are not checked.
            funExecutaSQLEx("ALTER TABLE SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO ADD REFERENCIA_LOCAL_CONTABIL CHAR NULL DEFAULT ''", 640, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO SET REFERENCIA_LOCAL_CONTABIL = '' WHERE REFERENCIA_LOCAL_CONTABIL IS NULL ", 640, glbDatabaseEmpresaODBC)
        End If

        If AuditaBaseDados("GP", "SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO", "VALOR_LOCAL_CONTABIL", "", 0) = False Then
            ' Same pattern as above: existing rows get NULL, and the UPDATE turns those into 0.
            funExecutaSQLEx("ALTER TABLE SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO ADD VALOR_LOCAL_CONTABIL SMALLINT NULL DEFAULT (0) ", 640, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO SET VALOR_LOCAL_CONTABIL = 0 WHERE VALOR_LOCAL_CONTABIL IS NULL ", 640, glbDatabaseEmpresaODBC)
            ' Dropping the constraint here, only in the run that adds VALOR_LOCAL_CONTABIL, lets
            ' one CD_LOCAL_TRABALHO appear on several rows from then on.
            funExecutaSQLEx("ALTER TABLE SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO DROP UQ_SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO", 640, glbDatabaseEmpresaODBC)
        End If

        If AuditaBaseDados("GP", "SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO", "CD_INDICADOR_FUNCIONAL", "", 0) = False Then
            ' Added without a default or backfill, so rows that already exist hold NULL in
            ' CD_INDICADOR_FUNCIONAL.
            funExecutaSQLEx("ALTER TABLE SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO ADD CD_INDICADOR_FUNCIONAL SMALLINT NULL ", 640, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub CriaTabela_SELLEBEX_CODIGO_ORGAO()
        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_CODIGO_ORGAO", " ", " ", 0) Then
            ' Only the identity column is a key. CD_CODIGO_ORGAO has no unique constraint, so the
            ' same code can be stored more than once.
            If Not supCreateRecordset("CREATE TABLE dbo.SELLEBEX_CODIGO_ORGAO" &
                                  " (ID_SELLEBEX_CODIGO_ORGAO  INTEGER IDENTITY(1,1) PRIMARY KEY," &
                                  " CD_CODIGO_ORGAO                       VARCHAR(10) NOT NULL," &
                                  " DS_CODIGO_ORGAO                            VARCHAR(255) NOT NULL" &
                                  " ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
            End If
        End If
    End Sub

    Private Sub CriaTabela_SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL()
        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL", " ", " ", 0) Then
            ' CD_CARGO is the clustered primary key, so each cargo has at most one initial-salary
            ' row. Every salary-structure column and VL_INFORMADO may be NULL.
            If Not supCreateRecordset("CREATE TABLE dbo.SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL" &
                                  " (CD_CARGO                INTEGER NOT NULL," &
                                  " CD_ESTRUTURA_SALARIAL   INTEGER NULL," &
                                  " CD_FAIXA_SALARIAL       VARCHAR(50) NULL," &
                                  " CD_GRUPO_FAIXA_SALARIAL INTEGER NULL," &
                                  " NR_SEQUENCIA_FAIXA      INTEGER NULL," &
                                  " NR_NIVEL_SALARIAL       INTEGER NULL," &
                                  " VL_INFORMADO            FLOAT NULL" &
                                  "  CONSTRAINT Idx_SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL PRIMARY KEY CLUSTERED (CD_CARGO ASC)" &
                                  " )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the table and seeds it in the same run. The seed and the update run only when the
    ''' table was just created, so verbas added to verba later get no row from this method.
    ''' </summary>
    Private Sub CriaTabelaSELLEBEX_VERBAS_SAUDE()
        If Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_VERBAS_SAUDE", " ", " ", 0) Then
            If Not supCreateRecordset("CREATE TABLE [SELLEBEX_VERBAS_SAUDE]( " &
                      "  [ID] [bigint] IDENTITY(1,1) NOT NULL," &
                      "  [INDICADOR_INCIDENCIA] [nchar](1) NOT NULL, " &
                      "  [INDICADOR_DESCONTO] [int] NOT NULL, " &
                      "  [CD_VERBA] [smallint] NOT NULL, " &
                      " CONSTRAINT [PK_SELLEBEX_VERBAS_SAUDE] PRIMARY KEY CLUSTERED  " &
                      "( " &
                      "  [ID] ASC " &
                      ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Type_Snapshot, glbPlataforma) Then
                ' If creation fails, seeding is skipped so that no INSERT runs against a table
                ' that does not exist.
                Exit Sub
            End If

            ' Inserts one row per verba row, with INDICADOR_INCIDENCIA 'X' and INDICADOR_DESCONTO
            ' 0. The concatenation produces ")SELECT" with no space, which the server accepts. The
            ' UPDATE runs only if this insert reports success.
            If supExecutaSQL("INSERT INTO SELLEBEX_VERBAS_SAUDE(INDICADOR_INCIDENCIA,INDICADOR_DESCONTO,CD_VERBA)" &
                   "SELECT 'X' as INDICADOR_INCIDENCIA , 0 as INDICADOR_DESCONTO, cdverba as CD_VERBA from verba", 0, glbDatabaseEmpresaODBC) Then


                ' Changes the flag to 'S' for verbas reached by this chain: TIPOFUNDOPREVIDENCIA
                ' rows with cdTipoPlano 3, then their three base verbas, then the incidences of
                ' those verbas, then the verbas linked to those incidences whose TpCategoria is
                ' 'P' or 'V'. All other verbas keep 'X'.
                supExecutaSQL("UPDATE SELLEBEX_VERBAS_SAUDE SET INDICADOR_INCIDENCIA = 'S'" &
            " Where CD_VERBA IN" &
            " (" &
            " Select VI.cdVerba from TIPOFUNDOPREVIDENCIA TF" &
            " Inner Join INCIDENCIACALCULO IC ON (IC.CdVerba in (TF.cdVerbaBaseFolha, TF.cdVerbaBaseFerias, TF.cdVerbaBase13Slr))" &
            " Inner Join VERBAINCIDENCIA VI ON (VI.cdIncidencia = IC.CdIncidencia)" &
            " Inner Join Verba V On (V.CdVerba = VI.cdVerba And V.TpCategoria in ('P','V'))" &
            " Where TF.cdTipoPlano = 3" &
            " )", 0, glbDatabaseEmpresaODBC)


            End If
        End If

    End Sub

    ''' <summary>
    ''' SELLEBEXCargoObservacoes is created here, before the inline check in AtualizaVersao.
    ''' </summary>
    Private Sub CriarTabelasBaseTec()
        ' The helpers do not depend on one another's results. Three of them (Disciplina,
        ' Especializacao and SiapcParametro) also load data, but only in the run that creates
        ' their table.
        Call CriarOuAlterarTabelaSellebexVerbaTotalizadora()
        Call CriarTabelaSellebexInstalacao()
        Call CriaTabelaSellebexMovtoPessoal()
        Call CriaTabelaSellebexMovtoAtoPessoal()
        Call CriaTabelaSellebexRegime()
        Call CriaTabelaSellebexRegimeJuridicoTc()
        Call CriaTabelaSellebexConcurso()
        Call CriaTabelaSellebexDadosConcurso()
        Call CriaTabelaSellebexTipoDesligamento()
        Call CriaTabelaSellebexTipoDesligamentoTc()
        Call CriaTabelaSellebexAreaEnsino()
        Call CriaTabelaSellebexTipoDisciplina()
        Call CriaTabelaSellebexDisciplina()
        Call CriaTabelaSellebexDisciplinaCargoTc()
        Call CriaTabelaSellebexEspecializacao()
        Call CriaTabelaSellebexEspecializacaoCargoTc()
        Call CriarTabelaSellebexSiapcCadastro()
        Call CriarTabelaSellebexSiapcVerbas()
        Call CriarTabelaSellebexSiapcParametro()
        Call CriarTabelaSellebexSiapcHistoricoGeracao()
        Call CriarTabelaVerbaSiapc()
        Call CriarTabelaSellebexVerbasSiapcxVerbasGp()
        Call CriarTabelaEmpresaAgrupadaSiapc()
        Call CriaTabelaCargoObservacao()
    End Sub

    Private Sub PopularTabelasBaseTec()
        ' Runs only after every table from CriarTabelasBaseTec has had its chance to be created.
        Call CarregaTabelasTCE()
    End Sub

    ''' <summary>
    ''' Every creator from here on uses the same pattern. It returns when AuditaBaseDados reports
    ''' the table, and otherwise runs CREATE TABLE and then the key statements. The supExecutaSQL
    ''' results are ignored, so the key statements run even if the CREATE failed.
    ''' </summary>
    Private Sub CriarOuAlterarTabelaSellebexVerbaTotalizadora()
        If AuditaBaseDados("GP", "SELLEBEX_VERBA_TOTALIZADORA", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEX_VERBA_TOTALIZADORA ("
        glbSQL = glbSQL & "PKID INTEGER IDENTITY(1,1) NOT NULL, "
        glbSQL = glbSQL & "CD_TIPO_REGISTRO SMALLINT NOT NULL, "
        glbSQL = glbSQL & "CD_VERBA INTEGER NOT NULL, "
        glbSQL = glbSQL & "DT_INICIO_VALIDADE DATETIME NOT NULL,"
        glbSQL = glbSQL & "CD_TIPO_CALCULO SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The table has just been created and holds no rows, so WITH NOCHECK has no existing data
        ' to skip. The key still applies to every later insert.
        glbSQL = "ALTER TABLE SELLEBEX_VERBA_TOTALIZADORA WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_VERBA_TOTALIZADORA PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(PKID)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Allows one row per (CD_TIPO_REGISTRO, CD_VERBA, DT_INICIO_VALIDADE). For example, verba
        ' 100 may have two rows for the same record type as long as their start dates differ.
        glbSQL = "CREATE UNIQUE INDEX UX_SELLEBEX_VERBA_TOTALIZADORA ON SELLEBEX_VERBA_TOTALIZADORA (CD_TIPO_REGISTRO, CD_VERBA, DT_INICIO_VALIDADE)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarTabelaSellebexInstalacao()
        If AuditaBaseDados("GP", "SELLEBEXInstalacao", " ", " ", 0) Then
            Exit Sub
        End If

        ' This table is created without a key, so it places no limit on how many installation rows
        ' it holds.
        glbSQL = "CREATE TABLE SELLEBEXInstalacao ("
        glbSQL = glbSQL & "idOrgao FLOAT,"
        glbSQL = glbSQL & "nrLote SMALLINT)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "update SELLEBEXInstalacao set idOrgao = 0 where idOrgao is null"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "update SELLEBEXInstalacao set nrLote = 0 where nrLote is null"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexMovtoPessoal()

        If AuditaBaseDados("GP", "SELLEBEXMovtoPessoal", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXMovtoPessoal ("
        glbSQL = glbSQL & "cdMovtoPessoal SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsMovtoPessoal VARCHAR(70))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' ON [PRIMARY] places the clustered key, and so the table data, on the database's default
        ' filegroup. The other creators below that use it do the same.
        glbSQL = "ALTER TABLE SELLEBEXMovtoPessoal WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXMovtoPessoal PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdMovtoPessoal)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexMovtoAtoPessoal()

        If AuditaBaseDados("GP", "SELLEBEXMovtoAtoPessoal", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXMovtoAtoPessoal ("
        glbSQL = glbSQL & "cdMovtoPessoal SMALLINT NOT NULL,"
        glbSQL = glbSQL & "CdAtoPessoal SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXMovtoAtoPessoal WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXMovtoAtoPessoal PRIMARY KEY CLUSTERED"
        ' Because the key is composite, a movement can link to many acts, but each
        ' (cdMovtoPessoal, CdAtoPessoal) pair is stored once.
        glbSQL = glbSQL + "(cdMovtoPessoal,CdAtoPessoal)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexRegime()

        If AuditaBaseDados("GP", "SELLEBEXRegime", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXRegime ("
        glbSQL = glbSQL & "cdRegime SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsRegime VARCHAR(70))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXRegime WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXRegime PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdRegime)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexRegimeJuridicoTc()

        If AuditaBaseDados("GP", "SELLEBEXRegimeJuridicoTC", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXRegimeJuridicoTC ("
        glbSQL = glbSQL & "CdVinculo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdRegime SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXRegimeJuridicoTC WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXRegimeJuridicoTC PRIMARY KEY CLUSTERED"
        ' A vínculo may map to several regimes and a regime to several vínculos. Only an exact
        ' repeat of the pair is rejected.
        glbSQL = glbSQL + "(CdVinculo,cdRegime)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexConcurso()

        If AuditaBaseDados("GP", "SELLEBEXConcurso", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXConcurso ("
        glbSQL = glbSQL & "cdConcurso SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsConcurso VARCHAR(70))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXConcurso WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXConcurso PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdConcurso)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexDadosConcurso()

        If AuditaBaseDados("GP", "SELLEBEXDadosConcurso", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXDadosConcurso ("
        ' CdNumero is a FLOAT that takes part in the key, so lookups must match its stored value
        ' exactly. dtEmissao and inAbertura may be NULL.
        glbSQL = glbSQL & "CdNumero FLOAT NOT NULL,"
        glbSQL = glbSQL & "Ano SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dtEmissao DATETIME,"
        glbSQL = glbSQL & "cdConcurso SMALLINT NOT NULL,"
        glbSQL = glbSQL & "inAbertura SMALLINT)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXDadosConcurso WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXDadosConcurso PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(CdNumero,Ano,cdTipo,cdConcurso)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexTipoDesligamento()

        If AuditaBaseDados("GP", "SELLEBEXTipoDesligamento", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXTipoDesligamento ("
        glbSQL = glbSQL & "cdDesligamento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsDesligamento VARCHAR(70))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXTipoDesligamento WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXTipoDesligamento PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdDesligamento)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexTipoDesligamentoTc()

        If AuditaBaseDados("GP", "SELLEBEXTipoDesligamentoTC", " ", " ", 0) Then
            Exit Sub
        End If

        ' Composite key: each (CdDesligamento, cdExtincao) pairing is stored once.
        glbSQL = "CREATE TABLE SELLEBEXTipoDesligamentoTC ("
        glbSQL = glbSQL & "CdDesligamento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdExtincao SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXTipoDesligamentoTC WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXTipoDesligamentoTC PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(CdDesligamento,cdExtincao)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaSellebexAreaEnsino()

        If AuditaBaseDados("GP", "SELLEBEXAreaEnsino", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXAreaEnsino ("
        glbSQL = glbSQL & "cdAreaEnsino SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsAreaEnsino VARCHAR(80))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXAreaEnsino WITH NOCHECK ADD"
        ' The key is named PK_TCRSTCRSAreaEnsino, not after its table, so any statement that drops
        ' or changes it by name must use this exact name.
        glbSQL = glbSQL + " CONSTRAINT PK_TCRSTCRSAreaEnsino PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdAreaEnsino)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


    End Sub

    Private Sub CriaTabelaSellebexTipoDisciplina()

        If AuditaBaseDados("GP", "SELLEBEXTipoDisciplina", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXTipoDisciplina ("
        glbSQL = glbSQL & "cdTipoDisciplina SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsTipoDisciplina VARCHAR(80),"
        ' cdAreaEnsino is nullable and has no declared foreign key, so the database does not check
        ' that the area exists. The same holds for cdTipoDisciplina in SELLEBEXDisciplina.
        glbSQL = glbSQL & "cdAreaEnsino SMALLINT)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXTipoDisciplina WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXTipoDisciplina PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdTipoDisciplina)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


    End Sub

    Private Sub CriaTabelaSellebexDisciplina()

        If AuditaBaseDados("GP", "SELLEBEXDisciplina", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXDisciplina ("
        glbSQL = glbSQL & "cdDisciplina SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsDisciplina VARCHAR(80),"
        glbSQL = glbSQL & "cdTipoDisciplina SMALLINT)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXDisciplina WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXDisciplina PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdDisciplina)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Reached only in the run that creates the table, because the method returns early once
        ' the table exists. Existing databases are therefore not reloaded.
        Call CarregaDisciplina()


    End Sub

    Private Sub CriaTabelaSellebexDisciplinaCargoTc()

        If AuditaBaseDados("GP", "SELLEBEXDisciplinaCargoTC", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXDisciplinaCargoTC ("
        glbSQL = glbSQL & "CdCargo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdDisciplina SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXDisciplinaCargoTC WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXDisciplinaCargoTC PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(CdCargo,cdDisciplina)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


    End Sub

    Private Sub CriaTabelaSellebexEspecializacao()

        If AuditaBaseDados("GP", "SELLEBEXEspecializacao", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXEspecializacao ("
        glbSQL = glbSQL & "cdEspecializacao SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DsEspecializacao VARCHAR(80))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXEspecializacao WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXEspecializacao PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdEspecializacao)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Same rule as for disciplines: the loader runs once, immediately after the table is
        ' created.
        Call CarregaEspecializacao()

    End Sub

    Private Sub CriaTabelaSellebexEspecializacaoCargoTc()

        If AuditaBaseDados("GP", "SELLEBEXEspecializacaoCargoTC", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SELLEBEXEspecializacaoCargoTC ("
        glbSQL = glbSQL & "CdCargo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdEspecializacao SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE SELLEBEXEspecializacaoCargoTC WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SELLEBEXEspecializacaoCargoTC PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(CdCargo,cdEspecializacao)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' One row per cdcadastro, enforced by the clustered key added below. This definition already
    ''' includes nmRespControle VARCHAR(70), so a fresh table should satisfy the check in
    ''' AjustarTabelaSellebexSiapcCadastro.
    ''' </summary>
    Private Sub CriarTabelaSellebexSiapcCadastro()

        If AuditaBaseDados("GP", "SelleBexSiapcCadastro", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SelleBexSiapcCadastro ("
        glbSQL = glbSQL & "cdcadastro SMALLINT NOT NULL,"
        glbSQL = glbSQL & "nmCadastro VARCHAR(20),"
        glbSQL = glbSQL & "dtInicio DATETIME,"
        glbSQL = glbSQL & "dtFim DATETIME,"
        glbSQL = glbSQL & "tpInscricao SMALLINT, "
        glbSQL = glbSQL & "nrCNPJ FLOAT, "
        glbSQL = glbSQL & "nmEntidade VARCHAR(80),"
        glbSQL = glbSQL & "nmTitular VARCHAR(70),"
        glbSQL = glbSQL & "nmCargoTitular VARCHAR(70),"
        glbSQL = glbSQL & "nmRespEpoca VARCHAR(70),"
        glbSQL = glbSQL & "nmCargoRespEpoca VARCHAR(70),"
        glbSQL = glbSQL & "nmPrestadora TEXT(70),"
        glbSQL = glbSQL & "nrTelefone TEXT(15),"
        glbSQL = glbSQL & "nmRespPrestadora TEXT(70),"
        glbSQL = glbSQL & "nmContabilista VARCHAR(70),"
        glbSQL = glbSQL & "nrCRC VARCHAR(15),"
        glbSQL = glbSQL & "nmRespGeracao VARCHAR(70),"
        glbSQL = glbSQL & "nmCargoGeracao VARCHAR(70),"
        glbSQL = glbSQL & "nmRespControle VARCHAR(70),"
        glbSQL = glbSQL & "nmCargoControle VARCHAR(70),"
        glbSQL = glbSQL & "dsObservacao VARCHAR(70))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE  SelleBexSiapcCadastro WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SelleBexSiapcCadastro PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL + "(cdcadastro)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriarTabelaSellebexSiapcVerbas()

        If AuditaBaseDados("GP", "SelleBexSiapcVerbas", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SelleBexSiapcVerbas ("
        glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdVerbaPara SMALLINT,"
        ' cdVerba is the only key, so each verba has at most one target verba and one legal-basis
        ' text.
        glbSQL = glbSQL & "dsBaseLegal VARCHAR (150))"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE  SelleBexSiapcVerbas WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SelleBexSiapcVerbas PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL + "(cdVerba)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriarTabelaSellebexSiapcParametro()

        If AuditaBaseDados("GP", "SelleBexSiapcParametro", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SelleBexSiapcParametro ("
        glbSQL = glbSQL & "cdCadastro SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdRemessa FLOAT NOT NULL,"
        glbSQL = glbSQL & "nmRemessa VARCHAR (60),"
        glbSQL = glbSQL & "inSetorGoverno SMALLINT)"

        ' Unlike its neighbours, this table gets no primary key, so repeated (cdCadastro,
        ' cdRemessa) rows are allowed. CarregarSellebexSiapcParametro fills it right after
        ' creation.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        Call CarregarSellebexSiapcParametro()

    End Sub

    Public Sub CriarTabelaSellebexSiapcHistoricoGeracao()

        If AuditaBaseDados("GP", "SelleBexSiapcHistoricoGeracao", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SelleBexSiapcHistoricoGeracao ("
        glbSQL = glbSQL & "cdRegistro SMALLINT NOT NULL,"
        glbSQL = glbSQL & "SqMovimento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdChave VARCHAR(255) NOT NULL,"
        glbSQL = glbSQL & "DsConteudo MEMO,"
        glbSQL = glbSQL & "dtCompetenciaDe DATETIME,"
        glbSQL = glbSQL & "dtCompetenciaAte DATETIME,"
        glbSQL = glbSQL & "dtGravacao DATETIME)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE  SelleBexSiapcHistoricoGeracao WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SelleBexSiapcHistoricoGeracao PRIMARY KEY CLUSTERED "
        ' Each chave can be stored once per (cdRegistro, SqMovimento), so a later movement number
        ' can store the same chave again.
        glbSQL = glbSQL + "(cdRegistro, SqMovimento, cdChave)"
        glbSQL = glbSQL + " ON [PRIMARY]"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Public Sub CriarTabelaVerbaSiapc()

        If AuditaBaseDados("GP", "VerbaSIAPC", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE VerbaSIAPC ("
        glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dsVerba VARCHAR(50) NOT NULL,"
        glbSQL = glbSQL & "tpCategoria VARCHAR(1) NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' An unnamed PRIMARY KEY gets a name generated by the server that varies between
        ' databases, so dropping it later requires looking that name up first.
        glbSQL = "ALTER TABLE VerbaSIAPC ADD PRIMARY KEY (cdVerba)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Public Sub CriarTabelaSellebexVerbasSiapcxVerbasGp()

        If AuditaBaseDados("GP", "SelleBexVerbasSIAPCxVerbasGP", " ", " ", 0) Then
            Exit Sub
        End If

        glbSQL = "CREATE TABLE SelleBexVerbasSIAPCxVerbasGP ("
        glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
        glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "CdVerbaSIAPC SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdVerbaGP SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' All four columns form the key. A SIAPC verba can therefore map to several GP verbas in
        ' the same competência and calculation type. For example, (date, 1, 10, 200) and (date, 1,
        ' 10, 201) can coexist.
        glbSQL = "ALTER TABLE SelleBexVerbasSIAPCxVerbasGP ADD PRIMARY KEY (dtCompetencia, tpCalculo, cdVerbaSIAPC, cdVerbaGP)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Public Sub CriarTabelaEmpresaAgrupadaSiapc()

        If AuditaBaseDados("GP", "EmpresaAgrupadaSIAPC", " ", " ", 0) Then
            Exit Sub
        End If

        ' A single-column list of grouped company codes. The key added next prevents any code from
        ' being listed twice.
        glbSQL = "CREATE TABLE EmpresaAgrupadaSIAPC (cdEmpresaAgrupada SMALLINT NOT NULL)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = "ALTER TABLE EmpresaAgrupadaSIAPC ADD PRIMARY KEY (cdEmpresaAgrupada)"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabelaCargoObservacao()

        If AuditaBaseDados("GP", "SELLEBEXCargoObservacoes", " ", " ", 0) Then
            Exit Sub
        End If

        ' No key is declared, so the same CdCargo may have more than one observation row.
        glbSQL = " CREATE TABLE SELLEBEXCargoObservacoes ( "
        glbSQL = glbSQL & " CdCargo INTEGER NOT NULL, "
        glbSQL = glbSQL & " DsCargo VARCHAR(50) NOT NULL) "

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Migrates values from the old column nmRespContole into nmRespControle, using CampoAuxiliar
    ''' as a temporary holder. The order is: add the holder and the new column, copy old values into
    ''' the holder, copy the holder into the new column, then drop both the old column and the
    ''' holder.
    ''' </summary>
    Private Sub AjustarTabelaSellebexSiapcCadastro()

        Dim rs As DAORecordset

        If Not AuditaBaseDados("GP", "SelleBexSiapcCadastro", "nmRespControle", "A", 70) Then

            glbSQL = "ALTER TABLE SelleBexSiapcCadastro ADD CampoAuxiliar varchar(70)"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

            glbSQL = "ALTER TABLE SelleBexSiapcCadastro ADD nmRespControle varchar(70)"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
            glbSQL = "Select * from SelleBexSiapcCadastro"
            ' The recordset is opened with 2 as its type argument, unlike the Type_Snapshot used
            ' elsewhere, and it is read in full before the second pass starts.
            Call funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)
            While Not rs.EOF
                glbSQL = "Update SelleBexSiapcCadastro set "
                ' The value goes into the statement as a literal between double quotes after
                ' passing through supDuplicaAspas. Keying on cdcadastro, the primary key, confines
                ' each UPDATE to the row it was read from.
                glbSQL = glbSQL & " CampoAuxiliar =""" & supDuplicaAspas(rs!nmRespContole.Value) & """"
                glbSQL = glbSQL & " where cdcadastro =" & rs!cdcadastro.Value
                supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
                glbSnapShot.MoveNext()
            End While

            glbSQL = "Select * from SELLEBEXSiapcCadastro"
            Call funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)
            While Not rs.EOF
                glbSQL = "Update SelleBexSiapcCadastro set "
                ' The second pass rereads the table so that it sees the CampoAuxiliar values
                ' written by the first pass.
                glbSQL = glbSQL & " nmRespControle =""" & supDuplicaAspas(rs!CampoAuxiliar.Value) & """"
                glbSQL = glbSQL & " where cdcadastro =" & rs!cdcadastro.Value
                supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

                glbSnapShot.MoveNext()
            End While

            If Not IsNothing(rs) Then rs.Close()

            ' The columns are dropped only after both copy passes. Dropping earlier would lose the
            ' values that have not yet been moved.
            glbSQL = "ALTER TABLE SelleBexSiapcCadastro DROP COLUMN nmRespContole"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

            glbSQL = "ALTER TABLE SelleBexSiapcCadastro DROP COLUMN CampoAuxiliar"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        End If

    End Sub


    ''' <summary>
    ''' Appends two lines to the file identified by locFile: the statement held in glbSQL, then the
    ''' error number and message. Because glbSQL is shared, it holds whichever statement was built
    ''' last, which in AtualizaVersao is the one that failed.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, New Object() {glbSQL})
        VB6FileMethods.FilePrintLine6(locFile, New Object() {"Erro: " & Err.Number & " - " & ErrorToString()})

    End Sub

End Class
