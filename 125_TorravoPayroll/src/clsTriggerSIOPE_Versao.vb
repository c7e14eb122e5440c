' Brings the company database up to the table layout used for SIOPE data, in one call of
' AtualizaVersao that runs a series of separate check-then-change steps. Each step asks
' AuditaBaseDados_AuditaDB about a table, or a column of a table. Only on a False answer does it
' issue the CREATE TABLE, ALTER TABLE, seed INSERTs or NULL backfill for that item, so running the
' method again leaves an up-to-date database unchanged. Every statement is built in the shared
' glbSQL and sent with the shared glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma
' settings. The first failing statement stops the method after subTrataErro logs that statement
' and the current error.
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

''' <summary>
''' Implements clsTriggerTCE_DB through its AtualizaVersao member. The class holds no fields of its
''' own and works only through variables declared outside it for the SQL text, the connection and
''' the log target.
''' </summary>
Public Class clsTriggerSIOPE_Versao
    Implements clsTriggerTCE_DB


    ''' <summary>
    ''' Steps run in a fixed order, and a table must be created before a later step adds a column to
    ''' it, which is why the IN_SITUACAO_PROFISSIONAL additions come last. On any failure the method
    ''' exits at once, so the remaining steps wait for the next call. The GoTo TrataErro jumps and
    ''' the inline subTrataErro/Exit Sub pairs have the same effect.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

        ' A blank column argument makes this a table-level check. The table is created with
        ' IN_UTILIZA_CP already in it, and its parameter row is inserted only inside this branch,
        ' so a table that already exists is never reseeded.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_PARAMETRO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE SIOPE_PARAMETRO (  "
            glbSQL &= "IN_UTILIZA_CP SMALLINT DEFAULT -1, "
            glbSQL &= "DS_CAMINHO_INI_CP VARCHAR(256) "
            glbSQL &= ")"
            ' Table creation goes through supCreateRecordset, while the column additions further
            ' down use supExecutaSQL. A False return from either helper is treated as failure.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Seeds exactly one row. Its IN_UTILIZA_CP equals the column default of -1, and its
            ' path is an empty string rather than NULL.
            glbSQL = "INSERT INTO SIOPE_PARAMETRO (IN_UTILIZA_CP, DS_CAMINHO_INI_CP) VALUES (-1,'')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        ' Column-level check. On a table just created by the block above the column is found and
        ' this is skipped; it only acts on a SIOPE_PARAMETRO that exists without IN_UTILIZA_CP.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_PARAMETRO", "IN_UTILIZA_CP", "", 0) Then
            glbSQL = "ALTER TABLE SIOPE_PARAMETRO ADD IN_UTILIZA_CP SMALLINT DEFAULT -1"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' Adding a nullable column with a DEFAULT may leave rows that already exist as NULL on
            ' some databases. This backfills them with the same -1 that the default gives new
            ' rows.
            glbSQL = "UPDATE SIOPE_PARAMETRO SET IN_UTILIZA_CP = -1"
            glbSQL &= " WHERE IN_UTILIZA_CP IS NULL"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        ' SIOPE_LOCAL is created empty. Its ID is a primary key the inserting code must supply,
        ' not a generated value, so each new row needs an ID not yet in use.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_LOCAL", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SIOPE_LOCAL (  "
            glbSQL &= "   ID DOUBLE NOT NULL "
            glbSQL &= "  ,DS_LOCAL_SIOPE VARCHAR(256) "
            glbSQL &= " CONSTRAINT PK_SIOPE_LOCAL PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' SIOPE_LOCAL_GP points at a SIOPE_LOCAL entry through ID_SIOPE_LOCAL. No foreign key is
        ' declared, so that link is kept only by the code that writes the rows.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_LOCAL_GP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE SIOPE_LOCAL_GP (  "
            glbSQL &= "     ID DOUBLE NOT NULL  "
            glbSQL &= "     ,ID_SIOPE_LOCAL DOUBLE NOT NULL "
            glbSQL &= "     ,PC_FUNDEB SMALLINT DEFAULT 0 "
            glbSQL &= " CONSTRAINT PK_SIOPE_LOCAL_GP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Sets any NULL PC_FUNDEB to 0, matching the column default. A failure here is logged
            ' and ends the method.
            glbSQL = "UPDATE SIOPE_LOCAL_GP SET PC_FUNDEB = 0"
            glbSQL &= " WHERE PC_FUNDEB IS NULL"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        ' Covers a SIOPE_LOCAL_GP that exists without PC_FUNDEB. When the previous block has just
        ' created the table, the column is found and this branch is skipped.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_LOCAL_GP", "PC_FUNDEB", " ", 0) Then
            glbSQL = "ALTER TABLE SIOPE_LOCAL_GP ADD PC_FUNDEB SMALLINT DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' Backfills to 0 so that rows already in the table read the same as rows inserted
            ' after the ALTER.
            glbSQL = "UPDATE SIOPE_LOCAL_GP set PC_FUNDEB = 0"
            glbSQL &= " where PC_FUNDEB is null"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If


        ' The two category types get fixed IDs 1 and 2. SIOPE_CATEGORIA_PROFISSIONAL rows refer to
        ' these IDs through ID_SIOPE_TIPO_CATEGORIA, so changing them would leave the seeded
        ' categories pointing at no type.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_TIPO_CATEGORIA", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SIOPE_TIPO_CATEGORIA (  "
            glbSQL &= "   ID DOUBLE NOT NULL  "
            glbSQL &= "  ,DS_TIPO_CATEGORIA VARCHAR(256) "
            glbSQL &= " CONSTRAINT PK_SIOPE_TIPO_CATEGORIA PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_TIPO_CATEGORIA (ID,DS_TIPO_CATEGORIA) VALUES (1,'Profissionais do magistério')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_TIPO_CATEGORIA (ID,DS_TIPO_CATEGORIA) VALUES (2,'Outros profissionais da educação')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' Seeds 18 professional categories with fixed IDs. IDs 1 to 13 carry
        ' ID_SIOPE_TIPO_CATEGORIA 1 and IDs 14 to 18 carry 2; for example, ID 3 belongs to type 1
        ' and ID 17 to type 2. Rows are inserted one statement at a time, and each must succeed
        ' before the next runs.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_CATEGORIA_PROFISSIONAL", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SIOPE_CATEGORIA_PROFISSIONAL (  "
            glbSQL &= "   ID DOUBLE NOT NULL  "
            glbSQL &= "  ,ID_SIOPE_TIPO_CATEGORIA DOUBLE NOT NULL "
            glbSQL &= "  ,DS_CATEGORIA_PROFISSIONAL VARCHAR(256) "
            glbSQL &= " CONSTRAINT PK_SIOPE_CATEGORIA_PROFISSIONAL PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (1,1,'Docente habilitado em curso de nível médio')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (2,1,'Docente habilitado em curso de pedagogia')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (3,1,'Docente habilitado em curso de licenciatura plena')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (4,1,'Docente habilitado em programa especial de formação pedagógica de docentes')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (5,1,'Docente pós-graduado em cursos de especialização para formação de docentes para educação profissional técnica de nível médio')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (6,1,'Docente graduado bacharel e tecnólogo com diploma de mestrado ou doutorado na área do componente curricular da educação profissional técnica de nível médio')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (7,1,'Docente professor indígena sem prévia formação pedagógica')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (8,1,'Docente instrutor, tradutor e intérprete de libras')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (9,1,'Docente professor de comunidade quilombola')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (10,1,'Profissionais não habilitados, porém autorizados a exercer a docência em caráter precário e provisório na educação infantil e nos anos iniciais do ensino fundamental')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (11,1,'Profissionais graduados, bacharéis e tecnólogos autorizados a atuar como docentes, em caráter precário e provisório, nos anos finais do ensino fundamental e no ensino médio e médio integrado à educação')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (12,1,'Profissionais experientes, não graduados, autorizados a atuar como docentes, em caráter precário e provisório, no ensino médio e médio integrado à educação profissional técnica de nível médio')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (13,1,'Profissionais em efetivo exercício no âmbito da educação infantil e ensino fundamental')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' From here on the rows belong to type 2, covering IDs 14 through 18.
            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (14,2,'Auxiliar/Assistente Educacional')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (15,2,'Profissionais que exercem funções de secretaria escolar, alimentação escolar (merendeiras), multimeios didáticos e infraestrutura')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (16,2,'Profissionais que atuam na realização das atividades requeridos nos ambientes de secretaria, de manutenção em geral')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (17,2,'Serviços de psicologia')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (18,2,'Serviço social')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' SIOPE_CARGO_GP maps an ID to at most one professional category.
        ' ID_SIOPE_CATEGORIA_PROFISSIONAL is nullable, so a row may exist with no category set.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_CARGO_GP", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SIOPE_CARGO_GP (  "
            glbSQL &= "  ID DOUBLE NOT NULL  "
            glbSQL &= " ,ID_SIOPE_CATEGORIA_PROFISSIONAL DOUBLE NULL "
            glbSQL &= " CONSTRAINT PK_SIOPE_CARGO_GP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' Unlike the other tables, the ID here is generated by IDENTITY, starting at 1 and
        ' stepping by 1, so inserts leave it out and the database numbers the rows.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_REGISTRO_CONTRATO", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SIOPE_REGISTRO_CONTRATO (  "
            glbSQL &= "  ID BIGINT IDENTITY(1,1) NOT NULL  "
            glbSQL &= " ,CD_MATRICULA DOUBLE NULL  "
            glbSQL &= " ,SQ_CONTRATO SMALLINT NULL  "
            glbSQL &= " ,ID_SIOPE_CATEGORIA_PROFISSIONAL DOUBLE NULL "
            glbSQL &= " ,ID_SIOPE_LOCAL DOUBLE NULL"
            glbSQL &= " CONSTRAINT PK_SIOPE_REGISTRO_CONTRATO PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' The unique index allows at most one registration per (CD_MATRICULA, SQ_CONTRATO)
            ' pair. An insert that repeats a pair, such as matricula 100 with contract 1 twice, is
            ' rejected by the database. The index is created only in the same branch as the table.
            glbSQL = "CREATE UNIQUE INDEX UX_SIOPE_REGISTRO_CONTRATO ON SIOPE_REGISTRO_CONTRATO (CD_MATRICULA,SQ_CONTRATO)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' Here PC_FUNDEB is nullable with no default, unlike the column of the same name in
        ' SIOPE_LOCAL_GP, so code reading this table must handle NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_VERBA_GP", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SIOPE_VERBA_GP (  "
            glbSQL &= "  ID DOUBLE NOT NULL  "
            glbSQL &= " ,PC_FUNDEB SMALLINT NULL "
            glbSQL &= " CONSTRAINT PK_SIOPE_VERBA_GP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' IN_SITUACAO_PROFISSIONAL is not part of the CREATE TABLE for SIOPE_CARGO_GP. On a fresh
        ' database this ALTER therefore runs once, right after the table is created earlier in the
        ' same call. Existing rows are then backfilled with 0.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_CARGO_GP", "IN_SITUACAO_PROFISSIONAL", " ", 0) Then
            glbSQL = "ALTER TABLE SIOPE_CARGO_GP ADD IN_SITUACAO_PROFISSIONAL SMALLINT DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE SIOPE_CARGO_GP set IN_SITUACAO_PROFISSIONAL = 0"
            glbSQL &= " where IN_SITUACAO_PROFISSIONAL is null"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        ' Same pattern as the block above, applied to SIOPE_REGISTRO_CONTRATO, whose CREATE TABLE
        ' also leaves this column out. Rows already present are set to 0 where the new column is
        ' NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "SIOPE_REGISTRO_CONTRATO", "IN_SITUACAO_PROFISSIONAL", " ", 0) Then
            glbSQL = "ALTER TABLE SIOPE_REGISTRO_CONTRATO ADD IN_SITUACAO_PROFISSIONAL SMALLINT DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE SIOPE_REGISTRO_CONTRATO set IN_SITUACAO_PROFISSIONAL = 0"
            glbSQL &= " where IN_SITUACAO_PROFISSIONAL is null"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

        End If


        ' Normal exit point. Without it, execution would fall into the TrataErro label and log an
        ' error after a successful run.
        Exit Sub
' Target of every GoTo TrataErro in the method. It does the same as the inline subTrataErro and
' Exit Sub pairs.
TrataErro:
        subTrataErro()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Appends two lines to locFile. The first is the SQL text left in glbSQL, which is the
    ''' statement whose helper call just failed. The second holds Err.Number and ErrorToString() for
    ''' the current error state. It only logs: it neither clears Err nor undoes steps that already
    ''' succeeded.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub


End Class
