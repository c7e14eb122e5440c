' Brings a payroll company database up to the tables, columns and reference rows used for TCMG
' reporting, with AtualizaVersao as the one public entry. AtualizaVersao runs the private steps in
' a fixed order because later steps rely on earlier ones: foreign keys need their target tables,
' seeding needs its table, and column backfills need the column. Most steps first ask an audit
' helper whether a table, column or row is already there and only then issue CREATE, ALTER or
' INSERT, so rerunning on an upgraded database changes little. Statements pass through the shared
' glbSQL, and count results come back in glbSnapShot. A failed statement goes to subTrataErro,
' which logs glbSQL and sets glbRelatorioCancelado.
Imports GP.Comum
Imports SUControls
Imports System.Windows.Forms
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SUControls.dlgbox
Imports VBLibrary

''' <summary>
''' Implements clsTriggerTCE_DB, so callers reach the whole upgrade through AtualizaVersao. Apart
''' from ExistecdNaturezaRubrica, every member is private and is reached from AtualizaVersao, either
''' directly or through the steps it calls.
''' </summary>
Public Class clsTriggerTCEMG_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Adds absence types 7 and 8 to a table that may already hold the original set. Each code is
    ''' counted first, so a rerun inserts neither one twice. The two codes are checked
    ''' independently: a failed count for 7 still lets code 8 be checked. A failed INSERT of 7,
    ''' however, logs the error and returns before 8 is looked at.
    ''' </summary>
    Private Sub PopulaTCMG_TIPO_AFASTAMENTO_2019()
        ' COUNT(*) always returns one row, so QTDE is 0 when the code is absent. The INSERT below
        ' runs only in that case.
        glbSQL = "Select COUNT(*) QTDE from TCMG_TIPO_AFASTAMENTO WHERE CD_TIPO_AFASTAMENTO = 7"

        ' No error branch on the count: if this query fails, code 7 is left alone silently and the
        ' method moves on to code 8.
        If (supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)) Then
            ' The count is read from the shared glbSnapShot filled by the supCreateRecordset call
            ' just above. No other query may run between that call and this read, or the value
            ' would belong to that other query.
            If (glbSnapShot("qtde").Value < 1) Then
                glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                         " VALUES (7,'Licença Médica') "
                If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If
        End If
        ' Same check for code 8. It is reached even when the count for code 7 failed, because that
        ' failure has no Else branch.
        glbSQL = "Select COUNT(*) QTDE from TCMG_TIPO_AFASTAMENTO WHERE CD_TIPO_AFASTAMENTO = 8"
        If (supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)) Then
            If (glbSnapShot("qtde").Value < 1) Then
                glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                         " VALUES (8,'Afastamento pelo INSS') "
                If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Seeds the original absence types 1 to 6 and then 99, in that order. The first failed INSERT
    ''' logs through subTrataErro and leaves the later codes out. There is no existence check here;
    ''' the routine relies on being called only right after the table is created empty. On such a
    ''' fresh table, if every insert succeeds, the identity PKID follows insert order: code 1 gets
    ''' PKID 1 and code 99 gets PKID 7. This shows that PKID and CD_TIPO_AFASTAMENTO are different
    ''' numbers.
    ''' </summary>
    Private Sub PopulaTCMG_TIPO_AFASTAMENTO()
        glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                 " VALUES (1,'Licença por Motivo de Afastamento do Cônjuge') "
        ' All seeding INSERTs go through supCreateRecordset with the company database pair, the
        ' same pair used by CriaTabelaTCMG_TIPO_AFASTAMENTO when it created the table.
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                 " VALUES (2,'Licença para o Serviço Militar (desde que não remunerada)')"
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                 " VALUES (3,'Licença não remunerada ou Sem Vencimento')"
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                 " VALUES (4,'Licença para desempenho de Mandato Classista')"
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                 " VALUES (5,'Reserva não remunerada')"
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                 " VALUES (6,'Mandato Eleitoral - Afastamento temporário para o exercício de mandato eleitoral, sem remuneração')"
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
            Exit Sub
        End If

        ' Code 99 is inserted last. Codes 7 and 8 are added later by
        ' PopulaTCMG_TIPO_AFASTAMENTO_2019, so on a fresh install they receive PKIDs 8 and 9,
        ' after the one given to 99.
        glbSQL = " INSERT INTO TCMG_TIPO_AFASTAMENTO (CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO) " &
                " VALUES (99,'Outros')"
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Creates TCMG_TIPO_AFASTAMENTO and seeds it, but only when the audit helper reports the table
    ''' missing. An existing table is left as it is and is not reseeded here, so rows missing from
    ''' an older table are added only by the count-checked routine for codes 7 and 8.
    ''' </summary>
    Private Sub CriaTabelaTCMG_TIPO_AFASTAMENTO()
        If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_TIPO_AFASTAMENTO", " ", " ", 0)) Then
            glbSQL = "  CREATE TABLE TCMG_TIPO_AFASTAMENTO("
            ' PKID is the surrogate identity key, and it is the column that the foreign key in
            ' TCMG_AFASTAMENTO_VERBA points at. CD_TIPO_AFASTAMENTO is the business code and has
            ' no unique constraint, so nothing in the schema stops the same code from being
            ' inserted twice.
            glbSQL = glbSQL & " PKID int IDENTITY(1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_TIPO_AFASTAMENTO int NOT NULL,"
            glbSQL = glbSQL & " DS_TIPO_FASTAMENTO varchar(200) NOT NULL,"

            glbSQL = glbSQL & " CONSTRAINT PK_TCMG_TIPO_AFASTAMENTO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & "    [PKID] Asc"
            glbSQL = glbSQL & "  ) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY])"

            ' A failed CREATE returns before seeding. The seed below therefore never runs against
            ' a table that was not created in this call.
            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' Seeding happens only on this creation path. A database that already has the table
            ' never passes through here again.
            PopulaTCMG_TIPO_AFASTAMENTO()
        End If
    End Sub

    ''' <summary>
    ''' Adds the later absence codes only when the table already exists. AtualizaVersao calls this
    ''' after CriaTabelaTCMG_TIPO_AFASTAMENTO, so on a fresh database the table just created passes
    ''' this check and receives codes 7 and 8 in the same run.
    ''' </summary>
    Private Sub CriaTabelaTCMG_TIPO_AFASTAMENTO_2019()

        If AuditaBaseDados_AuditaDB("GP", "TCMG_TIPO_AFASTAMENTO", " ", " ", 0) Then
            PopulaTCMG_TIPO_AFASTAMENTO_2019()
        End If
    End Sub

    ''' <summary>
    ''' Creates TCMG_AFASTAMENTO_VERBA, which links a row of TCMG_TIPO_AFASTAMENTO to a row of
    ''' MotivoAfastamento through foreign keys to both. It must run after
    ''' CriaTabelaTCMG_TIPO_AFASTAMENTO, because its batch adds a foreign key to that table's PKID.
    ''' When the table already exists nothing here runs, including the primary-key step on
    ''' MotivoAfastamento.
    ''' </summary>
    Private Sub CriaTabelaTCMG_AFASTAMENTO_VERBA()
        If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_AFASTAMENTO_VERBA", " ", " ", 0)) Then
            ' SQL Server requires a foreign key to reference a primary key or unique constraint.
            ' MotivoAfastamento therefore gets a primary key on cdAfastamento when
            ' AuditaCampoChave reports none. A failure here returns before the dependent CREATE is
            ' attempted.
            If (Not AuditaCampoChave("MotivoAfastamento", "cdAfastamento", 0)) Then
                glbSQL = "ALTER TABLE MotivoAfastamento  WITH NOCHECK ADD CONSTRAINT PK_MotivoAfastamento PRIMARY KEY CLUSTERED (cdAfastamento)"
                If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If
            ' The CREATE TABLE and the four ALTER statements that follow are concatenated into one
            ' string and sent in a single call. A failure anywhere in them is therefore reported
            ' once through subTrataErro, with the whole batch as the logged SQL.
            glbSQL = " CREATE TABLE [dbo].[TCMG_AFASTAMENTO_VERBA]( "
            glbSQL = glbSQL & "  [PKID] [bigint] IDENTITY(1,1) NOT NULL,"
            glbSQL = glbSQL & "  [FK_TIPO_AFASTAMENTO] [int] NOT NULL,"
            ' SQL Server accepts the constraint only if the foreign-key column's type equals the
            ' type of the referenced cdAfastamento. So smallint is chosen when the check on
            ' cdAfastamento with the "I" argument succeeds, and int otherwise.
            If (AuditaBaseDados_AuditaDB("GP", "MotivoAfastamento", "cdAfastamento", "I", 0)) Then
                glbSQL = glbSQL & "  [FK_MOTIVOAFASTAMENTO] [smallint] NOT NULL,"
            Else
                glbSQL = glbSQL & "  [FK_MOTIVOAFASTAMENTO] [int] NOT NULL,"
            End If
            glbSQL = glbSQL & " CONSTRAINT [PK_TCMG_AFASTAMENTO_VERBA] PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & "  [PKID] ASC"
            glbSQL = glbSQL & " ) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY])"
            ' WITH CHECK validates existing rows before enabling the constraint; the table was
            ' just created, so there are none. The CHECK CONSTRAINT statement that follows enables
            ' the constraint.
            glbSQL = glbSQL & " ALTER TABLE [dbo].[TCMG_AFASTAMENTO_VERBA]  WITH CHECK ADD  CONSTRAINT [FK_TCMG_AFASTAMENTO_VERBA_MotivoAfastamento] FOREIGN KEY([FK_MOTIVOAFASTAMENTO])"
            glbSQL = glbSQL & " REFERENCES [dbo].[MotivoAfastamento] ([cdAfastamento])"
            glbSQL = glbSQL & " ALTER TABLE [dbo].[TCMG_AFASTAMENTO_VERBA] CHECK CONSTRAINT [FK_TCMG_AFASTAMENTO_VERBA_MotivoAfastamento]"
            ' This second foreign key targets PKID, not CD_TIPO_AFASTAMENTO, so
            ' FK_TIPO_AFASTAMENTO stores the surrogate key. For example, on a fresh install a link
            ' to code 99 stores 7.
            glbSQL = glbSQL & " ALTER TABLE [dbo].[TCMG_AFASTAMENTO_VERBA]  WITH CHECK ADD  CONSTRAINT [FK_TCMG_AFASTAMENTO_VERBA_TCMG_TIPO_AFASTAMENTO] FOREIGN KEY([FK_TIPO_AFASTAMENTO])"
            glbSQL = glbSQL & " REFERENCES [dbo].[TCMG_TIPO_AFASTAMENTO] ([PKID])"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCMG_AFASTAMENTO_VERBA] CHECK CONSTRAINT [FK_TCMG_AFASTAMENTO_VERBA_TCMG_TIPO_AFASTAMENTO]"
            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GRAUDEPENDENCIA_TCE, with two nullable int codes per row and an identity PKID as
    ''' key. Unlike most tables here, it is checked under "GPG" and created through glbDataBaseODBC
    ''' instead of glbDatabaseEmpresaODBC, so the check and the CREATE must keep naming the same
    ''' database. No rows are seeded.
    ''' </summary>
    Private Sub CriarTabelaGRAUDEPENDENCIA_TCE()
        If (Not AuditaBaseDados_AuditaDB("GPG", "GRAUDEPENDENCIA_TCE", " ", " ", 0)) Then
            glbSQL = "        CREATE TABLE GRAUDEPENDENCIA_TCE("
            glbSQL = glbSQL & "      PKID int IDENTITY(1,1) NOT NULL,"
            glbSQL = glbSQL & "      CdGrauDependenciaTCE int NULL,"
            glbSQL = glbSQL & "      CdGrauDependenciaGP int NULL,"

            glbSQL = glbSQL & "  CONSTRAINT PK_GRAUDEPENDENCIA_TCE PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & "    PKID Asc"
            glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON))"

            ' The CREATE goes through the glbDataBaseODBC connection to match the "GPG" check
            ' above. A failure is logged, and the upgrade continues with the next step.
            If (Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDataBaseODBC, dbOpenDynaset, glbPlataforma)) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole upgrade. CriaTabelas, the separate upgrade object and the layout rows come
    ''' first, then the inline TCMG_CARGO_GP, TCMG_HISTORICO_AFASTAMENTO, TCMG_COMPETENCIA,
    ''' TCMG_VERBA and TCMG_NATUREZA_RUBRICA steps, then the helper calls. An Exit Sub after a
    ''' failed inline statement skips every later step, including all helper calls. Failures inside
    ''' the helpers, by contrast, are logged or ignored and the run goes on.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao
        CriaTabelas()
        ' Runs after CriaTabelas, so the SIACE tables already exist when it starts. Nothing checks
        ' its outcome before AdicionaLayouts runs.
        Dim objTRIGGERTCEMG_5160101 As New TcmgSchemaUpgradeTrigger
        objTRIGGERTCEMG_5160101.AtualizaVersao()
        AdicionaLayouts()
        ' When TCMG_CARGO_GP exists, remaps TP_REQ_TCMG from 99 to 4. The count only guards the
        ' UPDATE: with 3 rows at 99, all 3 become 4, and a rerun finds 0 and skips it. A failed
        ' count aborts the whole upgrade through Exit Sub.
        If AuditaBaseDados_AuditaDB("GP", "TCMG_CARGO_GP", " ", " ", 0) Then
            glbSQL = "Select COUNT(*) QTDE from TCMG_CARGO_GP WHERE TP_REQ_TCMG = 99"

            If (Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)) Then
                Call subTrataErro()
                Exit Sub
            End If
            ' QTDE comes from the shared glbSnapShot filled by the count just above. It is greater
            ' than 0 only when at least one cargo still carries 99.
            If (glbSnapShot("qtde").Value > 0) Then
                glbSQL = " UPDATE TCMG_CARGO_GP set TP_REQ_TCMG = 4 WHERE TP_REQ_TCMG = 99"
                ' This UPDATE goes through supExecutaSQL with the company ODBC connection alone,
                ' unlike the supCreateRecordset calls around it. A failure still ends the whole
                ' upgrade.
                If (Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

        End If

        ' Adds DS_JUSTIFICATIVA_TCMG and TIPO_CARGO_AGENTE_POLITICO to TCMG_CARGO_GP one at a
        ' time, each only when its column check fails. A database that already has either column
        ' gets just the other.
        If (AuditaBaseDados_AuditaDB("GP", "TCMG_CARGO_GP", " ", " ", 0)) Then

            If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_CARGO_GP", "DS_JUSTIFICATIVA_TCMG", " ", 0)) Then
                ' The new column is nullable, so existing cargo rows need no value when it is
                ' added.
                glbSQL = "ALTER TABLE TCMG_Cargo_GP ADD DS_JUSTIFICATIVA_TCMG VARCHAR(150) NULL"
                If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

            If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_CARGO_GP", "TIPO_CARGO_AGENTE_POLITICO", " ", 0)) Then
                ' VARCHAR(3) matches the TIPO_CARGO_AGENTE_POLITICO column created in
                ' TCMG_SITUACAOCONTRATO and TCMG_VINCULO.
                glbSQL = "ALTER TABLE TCMG_Cargo_GP ADD TIPO_CARGO_AGENTE_POLITICO VARCHAR(3) null"
                If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

        End If

        ' Creates TCMG_HISTORICO_AFASTAMENTO only when it is absent. Before that, it makes sure
        ' HistoricoAfastamento has a primary key on the three columns the new table repeats, so
        ' that each new row can point at exactly one row there.
        If Not AuditaBaseDados_AuditaDB("GP", "TCMG_HISTORICO_AFASTAMENTO", " ", " ", 0) Then

            If (Not AuditaCampoChave("HistoricoAfastamento", "CDMATRICULA", 0)) Then
                ' The key is composite, making each combination of matricula, contract sequence
                ' and start date unique. A failed ALTER aborts the upgrade before the table is
                ' created.
                glbSQL = "ALTER TABLE HistoricoAfastamento  WITH NOCHECK ADD CONSTRAINT PK_HistoricoAfastamento PRIMARY KEY CLUSTERED (CDMATRICULA, SQCONTRATO,DTINICIOAFASTAMENTO)"
                If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

            glbSQL = " CREATE TABLE TCMG_HISTORICO_AFASTAMENTO ("
            ' ID is an identity primary key. CDMATRICULA, SQCONTRATO and DTINICIOAFASTAMENTO carry
            ' the HistoricoAfastamento key. InAfastPreliminar and DtAfastPreliminar are added
            ' afterwards by alteraTabelaTCMGHistoricoAfastamento.
            glbSQL = glbSQL & "      ID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,"
            glbSQL = glbSQL & "      DATA_PREVISTA_RETORNO datetime NOT NULL,"
            glbSQL = glbSQL & "      CDMATRICULA INT NOT NULL,"
            glbSQL = glbSQL & "      SQCONTRATO smallint NOT NULL,"
            glbSQL = glbSQL & "      DTINICIOAFASTAMENTO datetime NOT NULL"
            glbSQL = glbSQL & "  );"
            ' A failed CREATE here stops the upgrade. The later helpers that alter this table and
            ' drop its foreign keys are then never reached in this run.
            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If


        ' Both law columns are nullable, so existing TCMG_COMPETENCIA rows need no value. The
        ' block is skipped entirely when the table is absent, since nothing here creates that
        ' table.
        If (AuditaBaseDados_AuditaDB("GP", "TCMG_COMPETENCIA", " ", " ", 0)) Then
            If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_COMPETENCIA", "NR_LEI_TETO", " ", 0)) Then
                ' Unlike most ALTERs here, these two pass no option value to supCreateRecordset. A
                ' failure still logs and ends the upgrade.
                glbSQL = "ALTER TABLE TCMG_COMPETENCIA ADD NR_LEI_TETO INT NULL"
                If (Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If
            If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_COMPETENCIA", "DT_PUBLICACAO_LEI", " ", 0)) Then
                glbSQL = "ALTER TABLE TCMG_COMPETENCIA ADD DT_PUBLICACAO_LEI DATETIME NULL"
                If (Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If
        End If


        ' Creates TCMG_VERBA, pairing a CD_VERBA value with a four-character CD_NATUREZA_RUBRICA,
        ' the same width as the TCMG_NATUREZA_RUBRICA key. No foreign key is declared between the
        ' two tables.
        If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_VERBA", " ", " ", 0)) Then
            glbSQL = " CREATE TABLE TCMG_VERBA("
            ' ID is a bigint identity and is the clustered primary key, so a CD_VERBA may appear
            ' on more than one row.
            glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
            glbSQL = glbSQL & "  CD_VERBA SMALLINT NOT NULL,"
            glbSQL = glbSQL & "  CD_NATUREZA_RUBRICA VARCHAR(4) NOT NULL"
            glbSQL = glbSQL & " CONSTRAINT PK_TCMG_VERBA PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & "  ID ASC"
            glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            glbSQL = glbSQL & " )  "
            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' TCMG_NATUREZA_RUBRICA is checked under "GPG" and created through glbDatabase and
        ' glbDataBaseODBC. Its seeding helpers and count checks use that same pair rather than the
        ' company connection. A fresh table gets the base list at once; an existing one only gains
        ' the validity columns.
        If (Not AuditaBaseDados_AuditaDB("GPG", "TCMG_NATUREZA_RUBRICA", "", "", 0)) Then
            glbSQL = "CREATE TABLE TCMG_NATUREZA_RUBRICA ("
            ' The key is a four-character code stored as text. Callers mostly pass numbers, which
            ' are converted, so 1000 is stored as "1000", and the one text code "0000" keeps its
            ' leading zeros.
            glbSQL = glbSQL & " CD_NATUREZA_RUBRICA VARCHAR(4) NOT NULL,"
            glbSQL = glbSQL & " NM_CAMPO VARCHAR(100) NOT NULL,"
            glbSQL = glbSQL & " DS_CAMPO VARCHAR(2000) NOT NULL,"
            glbSQL = glbSQL & " TP_NATUREZA_RUBRICA VARCHAR(1) NULL,"
            ' DATA_INICIO and DATA_FIM give each code a validity range. DATA_INICIO defaults to
            ' the same fixed start that execSQLNATUREZARUBRICAMG writes when no start is given,
            ' and a null DATA_FIM leaves a code without an end.
            glbSQL = glbSQL & " DATA_INICIO DATE NOT NULL DEFAULT('01/01/2013'),"
            glbSQL = glbSQL & " DATA_FIM DATE,"
            glbSQL = glbSQL & " PRIMARY KEY(CD_NATUREZA_RUBRICA))"
            If (Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma)) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' The base list is seeded only in the fresh-table branch. The _2019 and _2021 layers
            ' that AtualizaVersao calls later then add to it in the same run.
            PopulaNaturezaRubrica_MG()
        Else
            ' SQL Server accepts a NOT NULL DATA_INICIO on a populated table only with a default,
            ' and it writes that default into every existing row. DATA_FIM is nullable, so
            ' existing rows get null. The results of these two ALTERs are not checked.
            If (Not AuditaBaseDados("GPG", "TCMG_NATUREZA_RUBRICA", "DATA_INICIO", " ", 0)) Then
                Call funCreateRecordsetEx("ALTER TABLE TCMG_NATUREZA_RUBRICA ADD DATA_INICIO DATE NOT NULL DEFAULT('01/01/2013')", 512, glbDataBaseEmpresa, glbDataBaseODBC, dbOpenDynaset, glbPlataforma)
            End If
            If (Not AuditaBaseDados("GPG", "TCMG_NATUREZA_RUBRICA", "DATA_FIM", " ", 0)) Then
                Call funCreateRecordsetEx("ALTER TABLE TCMG_NATUREZA_RUBRICA ADD DATA_FIM DATE ", 512, glbDataBaseEmpresa, glbDataBaseODBC, dbOpenDynaset, glbPlataforma)
            End If
        End If

        ' The absence tables are handled in dependency order. The type table comes first, then the
        ' link table whose foreign key points at it, then codes 7 and 8, which need the type table
        ' to exist.
        CriaTabelaTCMG_TIPO_AFASTAMENTO()
        CriaTabelaTCMG_AFASTAMENTO_VERBA()
        CriaTabelaTCMG_TIPO_AFASTAMENTO_2019()
        ' Creates TCMG_FUNCIONARIO before the IN_PENSAO_NAT_PREVIDENCIARIA column, the situation
        ' backfill and the sync below, all of which need the table.
        CriarTabela_TCMG_FUNCIONARIO()
        ' The 2021 layer must follow the 2019 one. It sets DATA_FIM on codes such as 1604 and
        ' 2502, which the 2019 layer inserts. If the 2019 layer ran afterwards, its UPDATE would
        ' write DATA_FIM back to null for those codes.
        PopulaNaturezaRubrica_2019()
        PopulaNaturezaRubrica_2021()
        ' CriarTabela_TCMG_FUNCIONARIO creates the table only when it is missing, so this second
        ' call finds it and does nothing.
        CriarTabela_TCMG_FUNCIONARIO()
        CriarTabelaGRAUDEPENDENCIA_TCE()
        ' TCMG_SITUACAOCONTRATO is only created here; no rows are seeded for it.
        CriarTabela_TCMG_SITUACAOCONTRATO()
        CriarCampo_IN_PENSAO_NAT_PREVIDENCIARIA()
        CriarCampo_dtConvercao()

        ' SQINTERVALO is added after TCMG_AFASTAMENTO_VERBA was created above, so on a fresh
        ' install the new table immediately gets the column as well.
        Adiciona_Afastamento_Verba_SqIntervalo()
        Call alteraTabelaTCMGFuncionario()
        ' Runs after the inline creation of TCMG_HISTORICO_AFASTAMENTO, so the two preliminary
        ' columns can be added in the same run that creates the table.
        Call alteraTabelaTCMGHistoricoAfastamento()
        CriaTabela_TCMG_VINCULO()
        ' Runs on every upgrade without a presence check, bringing TCMG_FUNCIONARIO back in line
        ' with FUNCIONARIO each time. Its result is not inspected.
        CorrigeSituacao_TCMG_FUNCIONARIO()
        ' The foreign-key removal runs last, and its Boolean result is discarded, so a failed drop
        ' does not affect the steps above.
        DeletaForeignKey_HistoricoAfastamento()
    End Sub

    ''' <summary>
    ''' Adds the nullable DTCONVERSAO column to TCMG_ORGAO when the column check fails. The result
    ''' of supExecutaSQL is not examined, and nothing is logged.
    ''' </summary>
    Private Sub CriarCampo_dtConvercao()
        If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_ORGAO", "DTCONVERSAO", "", 0)) Then
            supExecutaSQL("ALTER TABLE TCMG_ORGAO ADD DTCONVERSAO DateTime", 0, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Adds IN_PENSAO_NAT_PREVIDENCIARIA to TCMG_FUNCIONARIO, which CriarTabela_TCMG_FUNCIONARIO
    ''' has already created when AtualizaVersao reaches this call. The new int column is nullable,
    ''' so existing rows need no value.
    ''' </summary>
    Private Sub CriarCampo_IN_PENSAO_NAT_PREVIDENCIARIA()
        If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_FUNCIONARIO", "IN_PENSAO_NAT_PREVIDENCIARIA", "", 0)) Then
            supExecutaSQL("ALTER TABLE TCMG_FUNCIONARIO ADD IN_PENSAO_NAT_PREVIDENCIARIA int", 0, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Finds every foreign key declared on TCMG_HISTORICO_AFASTAMENTO that references
    ''' HISTORICOAFASTAMENTO, using the sys.foreign_keys catalog view, and drops each one by name.
    ''' Returns True when the query and every drop succeed, including when no keys are found.
    ''' Returns False when the query fails, or at the first failed drop, leaving the remaining keys
    ''' in place.
    ''' </summary>
    Private Function DeletaForeignKey_HistoricoAfastamento() As Boolean
        Dim recForeign As DAORecordset
        Dim SQL As String

        ' The SELECT is split between this variable and the literal below. The alias
        ' ChaveEstrangeira is the constraint name that the loop reads.
        SQL = "SELECT OBJECT_NAME(parent_object_id) As TabelaConsultada, name As ChaveEstrangeira, "
        ' The result starts as False, so every early exit below reports failure without assigning
        ' it again.
        DeletaForeignKey_HistoricoAfastamento = False

        ' With one argument, OBJECT_ID and OBJECT_NAME resolve names in the connection's current
        ' database. Both tables must therefore live in the database behind glbDatabaseEmpresaODBC.
        If (supConsultaSQL(SQL + " OBJECT_NAME(referenced_object_id) As TabelaOrigem FROM sys.foreign_keys" +
            " WHERE parent_object_id = OBJECT_ID('TCMG_HISTORICO_AFASTAMENTO')" +
            " and OBJECT_NAME(referenced_object_id) = 'HISTORICOAFASTAMENTO'", 640,
            glbDatabaseEmpresaODBC, recForeign)) Then

            Do While Not recForeign.EOF

                ' Each constraint is dropped by its own statement. The first failure exits with
                ' the function still False.
                If Not supExecutaSQL("ALTER TABLE TCMG_HISTORICO_AFASTAMENTO DROP CONSTRAINT " & recForeign("ChaveEstrangeira").Value, 640, glbDatabaseEmpresaODBC) Then

                    Exit Function
                End If

                recForeign.MoveNext()
            Loop
            ' The recordset is closed only after the loop has drained it without a failed drop.
            recForeign.Close()
            ' True is set only after every row has been processed, so a partial drop never reports
            ' success.
            DeletaForeignKey_HistoricoAfastamento = True
        End If
    End Function

    ''' <summary>
    ''' Creates TCMG_FUNCIONARIO with an identity ID and nullable matricula, contract and flag
    ''' columns. IN_SITUACAO_FUNCIONAL is already part of this CREATE, so on a fresh install the
    ''' column check in alteraTabelaTCMGFuncionario passes and its backfill is skipped;
    ''' CorrigeSituacao_TCMG_FUNCIONARIO fills the values instead. No unique constraint covers the
    ''' matricula and contract pair.
    ''' </summary>
    Private Sub CriarTabela_TCMG_FUNCIONARIO()
        If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_FUNCIONARIO", "", "", 0)) Then

            supExecutaSQL("CREATE TABLE dbo.TCMG_FUNCIONARIO( " +
                          "  ID int IDENTITY(1,1) NOT NULL, " +
                          "  CD_MATRICULA int NULL, " +
                          "  SQ_CONTRATO int NULL, " +
                          "  IN_SALA_DE_AULA int NULL, " +
                          "  IN_SITUACAO_FUNCIONAL int NULL, " +
                          "  CONSTRAINT PK_TCMG_FUNCIONARIO PRIMARY KEY CLUSTERED  " +
                          " ( " +
                          "  ID ASC " +
                          "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)) ", 0, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Shared failure handler. It sets glbRelatorioCancelado to True, then writes the current
    ''' glbSQL and the VB Err number and message to locFile. Because it logs the shared glbSQL, the
    ''' statement it records is whatever was last assigned there. It does not stop the caller; each
    ''' call site decides whether to Exit Sub.
    ''' </summary>
    Private Sub subTrataErro()
        glbRelatorioCancelado = True
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub

    ''' <summary>
    ''' Inserts or updates the base list of natureza codes, one execSQLNATUREZARUBRICAMG call per
    ''' code. The calls up to 9995 pass "R" and the later ones pass "D", so the list is grouped by
    ''' that type rather than by code. No dates are passed, so every row gets the default start and
    ''' a null end. Each call is independent: a failure is logged and the next code is still
    ''' processed.
    ''' </summary>
    Private Sub PopulaNaturezaRubrica_MG()
        ' 1000 is an Integer passed to the String parameter, so it arrives as "1000" and is quoted
        ' as text in the SQL.
        execSQLNATUREZARUBRICAMG(1000, "Salário, vencimento, soldo ou subsídio",
                                    "Corresponde ao salário básico contratual do empregado contratado de acordo com a CLT e o vencimento mensal do servidor público e do militar",
                                    "R")

        execSQLNATUREZARUBRICAMG(1002, "Descanso semanal remunerado - DSR",
                                    "Valor correspondente a um dia de trabalho incidente sobre as verbas de natureza variável, tais como: horas extras, adicional noturno, produção, comissão, etc.",
                                    "R")

        execSQLNATUREZARUBRICAMG(1003, "Horas extraordinárias",
                                    "Valor correspondente a hora extraordinária de trabalho, acrescido de percentual de no mínimo 50%",
                                    "R")

        execSQLNATUREZARUBRICAMG(1004, "Horas extraordinárias - Indenização de banco de horas",
                                    "Valor correspondente a pagamento das horas extraordinárias, inicialmente destinadas para o banco de horas e que não foram compensadas",
                                    "R")

        execSQLNATUREZARUBRICAMG(1005, "Direito de arena",
                                    "Valores relativos a direito de arena decorrente do espetáculo, devidos ao atleta",
                                    "R")

        execSQLNATUREZARUBRICAMG(1006, "Intervalos intra e inter jornadas não concedidos",
                                    "Valores relativos a intervalos não concedidos de intrajornada ou interjornada",
                                    "R")

        execSQLNATUREZARUBRICAMG(1007, "Luvas e premiações",
                                    "Valores correspondentes a prêmios e luvas, devidos ao atleta",
                                    "R")

        execSQLNATUREZARUBRICAMG(1009, "Salário-família - complemento",
                                    "Valor excedente ao do fixado pela previdência social para o salário- família",
                                    "R")

        execSQLNATUREZARUBRICAMG(1010, "Salário in natura - pagos em bens ou serviços",
                                    "Salário in natura, também conhecido por salário utilidade, correspondente a remunerações pagas em bens ou serviços",
                                    "R")

        execSQLNATUREZARUBRICAMG(1011, "Sobreaviso e prontidão",
                                    "Valor correspondente a um percentual da hora normal de trabalho",
                                    "R")
        ' 1020 is written again by the 2019 layer with a longer description. That later call takes
        ' the UPDATE path and replaces this text.
        execSQLNATUREZARUBRICAMG(1020, "Férias - gozadas",
                                    "Valor correspondente a remuneração a que faz jus na época da concessão das férias e o adicional constitucional a que o trabalhador adquiriu direito, inclusive o adiantamento de férias, quando pagas antecipadamente",
                                    "R")
        execSQLNATUREZARUBRICAMG(1021, "Férias - abono ou gratificação de férias superior a 20 dias",
                                    "Remuneração a título de abono de férias, desde que excedente a 20 (vinte) dias do salário e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo, como por exemplo, o art. 144 da CLT",
                                    "R")

        execSQLNATUREZARUBRICAMG(1022, "Férias - abono ou gratificação de férias não excedente a 20 dias",
                                    "Remuneração a título de abono de férias, desde que não excedente a 20 (vinte) dias do salário e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo, como por exemplo o art. 144 da CLT",
                                    "R")

        execSQLNATUREZARUBRICAMG(1023, "Férias - abono pecuniário",
                                    "Valor correspondente a conversão em dinheiro de parte dos dias de férias a que o trabalhador adquiriu direito, inclusive o adicional constitucional",
                                    "R")

        execSQLNATUREZARUBRICAMG(1024, "Férias - o dobro na vigência do contrato",
                                    "Valor correspondente a remuneração a que faz jus na época da concessão das férias, concedidas após o prazo de concessão, inclusive o adicional constitucional",
                                    "R")

        execSQLNATUREZARUBRICAMG(1040, "Licença-prêmio",
                                    "Valor relativo a licença-prêmio, em decorrência de afastamento do trabalho",
                                    "R")

        execSQLNATUREZARUBRICAMG(1041, "Licença-prêmio indenizada",
                                    "Valor correspondente à conversão em dinheiro da licença-prêmio",
                                    "R")

        execSQLNATUREZARUBRICAMG(1050, "Remuneração de dias de afastamento",
                                    "Remuneração de dias nos quais o trabalhador esteja afastado do trabalho sem prejuízo de sua remuneração",
                                    "R")

        execSQLNATUREZARUBRICAMG(1080, "Stock Option",
                                    "Remuneração pelo exercício de opção de compra de ações da empresa",
                                    "R")

        execSQLNATUREZARUBRICAMG(1099, "Outras verbas salariais",
                                    "Outras verbas salariais não previstas nos itens anteriores",
                                    "R")

        execSQLNATUREZARUBRICAMG(1201, "Adicional de função /cargo confiança",
                                    "Adicional ou gratificação concedida em virtude de cargo ou função de confiança",
                                    "R")

        execSQLNATUREZARUBRICAMG(1202, "Adicional de insalubridade",
                                    "Adicional por serviços em condições de insalubridade",
                                    "R")

        execSQLNATUREZARUBRICAMG(1203, "Adicional de periculosidade",
                                    "Adicional por serviços em condições perigosas",
                                    "R")

        execSQLNATUREZARUBRICAMG(1204, "Adicional de transferência",
                                    "Adicional em razão de transferência de trabalhador, enquanto durar a transferência",
                                    "R")

        execSQLNATUREZARUBRICAMG(1205, "Adicional noturno",
                                    "Adicional por trabalho em horário noturno",
                                    "R")

        execSQLNATUREZARUBRICAMG(1206, "Adicional por tempo de serviço",
                                    "Adicional em virtude do tempo de serviço (anuênio, quinquênio, etc.)",
                                    "R")

        execSQLNATUREZARUBRICAMG(1207, "Comissões, porcentagens, produção",
                                    "Valor correspondente a contraprestação de serviço, normalmente baseada em um percentual sobre as vendas totais desse trabalhador",
                                    "R")

        execSQLNATUREZARUBRICAMG(1208, "Gueltas ou gorjetas - repassadas por fornecedores ou clientes",
                                    "Valores pagos diretamente por fornecedores a trabalhador a título de incentivos de vendas (gueltas) ou por clientes a título de recompensa por bons serviços prestados (gorjetas)",
                                    "R")

        execSQLNATUREZARUBRICAMG(1209, "Gueltas ou gorjetas - repassadas pelo empregador",
                                    "Valores pagos relativos a gueltas ou gorjetas, por meio de repasse ao empregador",
                                    "R")

        execSQLNATUREZARUBRICAMG(1210, "Gratificação por acordo ou convenção coletiva",
                                    "Verba estabelecida em acordo ou convenção coletiva de trabalho",
                                    "R")

        execSQLNATUREZARUBRICAMG(1211, "Gratificações",
                                    "Verba não estabelecida em acordo ou convenção coletiva, mas paga para o empregado em decorrência de ajuste entre as partes ou por liberalidade do empregador, como por exemplo produtividade, assiduidade, etc.",
                                    "R")

        execSQLNATUREZARUBRICAMG(1212, "Gratificações ou outras verbas de natureza permanente",
                                    "Órgão Público - Parcelas remuneratórias reconhecidamente inerentes às funções do cargo efetivo, cujo valor integra a remuneração do cargo efetivo",
                                    "R")

        execSQLNATUREZARUBRICAMG(1213, "Gratificações ou outras verbas de natureza transitória",
                                    "Órgão Público - Parcelas remuneratórias vinculadas à atividade cujo recebimento dependa de avaliação de desempenho ou determinadas condições",
                                    "R")

        execSQLNATUREZARUBRICAMG(1214, "Adicional de penosidade",
                                    "Adicional pela realização de atividade árdua que exija do trabalhador esforço, atenção ou vigilância acima do comum",
                                    "R")

        execSQLNATUREZARUBRICAMG(1215, "Adicional de unidocência",
                                    "Adicional de Unidocência para Professores de 1ª a 4ª série",
                                    "R")


        execSQLNATUREZARUBRICAMG(1225, "Quebra de caixa",
                                    "Valor destinado a cobrir os riscos assumidos por quem trabalha com manuseio de valores, para compensar eventuais descontos ou diferenças de numerários",
                                    "R")

        execSQLNATUREZARUBRICAMG(1230, "Remuneração do dirigente sindical",
                                    "Remuneração paga ao trabalhador afastado, durante o exercício da atividade sindical",
                                    "R")

        execSQLNATUREZARUBRICAMG(1299, "Outros adicionais",
                                    "Valores relativos a outros adicionais não previstos nos itens anteriores",
                                    "R")

        execSQLNATUREZARUBRICAMG(1300, "PLR - Participação em Lucros ou Resultados",
                                    "Valor correspondente a participação em lucros ou resultados da empresa, de acordo com lei específica",
                                    "R")

        execSQLNATUREZARUBRICAMG(1350, "Bolsa de estudo - estagiário",
                                    "Valor devido ao estagiário em atividades práticas de complementação do currículo escolar, inclusive os valores pagos a título de recesso remunerado - Lei nº 11.788 de 25/09/2008",
                                    "R")

        execSQLNATUREZARUBRICAMG(1351, "Bolsa de estudo - médico residente",
                                    "Bolsa de estudo ao médico residente",
                                    "R")

        execSQLNATUREZARUBRICAMG(1352, "Bolsa de estudo ou pesquisa",
                                     "Remuneração a professores, pesquisadores e demais profissionais com a finalidade de estudos ou pesquisa, exceto pagamentos a estagiário e médico-residente",
                                     "R")

        execSQLNATUREZARUBRICAMG(1401, "Abono",
                                    "Qualquer abono concedido de forma espontânea ou em virtude de acordo ou convenção coletiva, norma, etc.",
                                    "R")

        execSQLNATUREZARUBRICAMG(1402, "Abono PIS / PASEP",
                                    "Abono e/ou rendimento do PIS / PASEP repassado pelo empregador ou órgão público",
                                    "R")

        execSQLNATUREZARUBRICAMG(1403, "Abono legal",
                                    "As importâncias recebidas a título de ganhos eventuais e os abonos expressamente desvinculados do salário, por força da lei",
                                    "R")

        execSQLNATUREZARUBRICAMG(1404, "Auxílio babá",
                                    "Valor relativo a reembolso de despesas com babá, limitado ao menor salário de contribuição mensal e condicionado à comprovação do registro na carteira de trabalho e previdência social da empregada, do pagamento da remuneração e do recolhimento da contribuição previdenciária, pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança. Caso haja previsão em acordo coletivo da categoria, este limite de idade poderá ser maior.",
                                    "R")

        execSQLNATUREZARUBRICAMG(1405, "Assistência médica",
                                    "Valor pago diretamente ao trabalhador a título de assistência médica ou odontológica, inclusive o reembolso de despesas com medicamentos, óculos, aparelhos ortopédicos, despesas médico- hospitalares e outras similares",
                                    "R")

        execSQLNATUREZARUBRICAMG(1406, "Auxílio-creche",
                                    "O reembolso creche pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança, quando devidamente comprovadas as despesas realizadas. Caso haja previsão em acordo coletivo da categoria, este limite de idade poderá ser maior.",
                                    "R")

        execSQLNATUREZARUBRICAMG(1407, "Auxílio-educação",
                                    "Valor relativo a plano educacional, ou bolsa de estudo, que vise à educação básica de trabalhadores e seus dependentes e, desde que vinculada às atividades desenvolvidas pela empresa, à educação profissional e tecnológica de trabalhadores, nos termos da Lei nº 9.394, de 20 de dezembro de 1996, e: 1) não seja utilizado em substituição de parcela salarial; 2) o valor mensal do plano educacional ou bolsa de estudo, considerado individualmente, não ultrapasse 5% (cinco por cento) da remuneração do segurado a que se destina ou o valor correspondente a uma vez e meia o valor do limite mínimo mensal do salário de contribuição, o que for maior",
                                    "R")

        execSQLNATUREZARUBRICAMG(1409, "Salário-família",
                                    "Valor do salário-família, conforme limite legal, em virtude do número de filhos menores de 14 anos, ou inválidos de qualquer idade",
                                    "R")

        execSQLNATUREZARUBRICAMG(1410, "Auxílio - Locais de difícil acesso",
                                    "Valor correspondente a transporte, habitação e alimentação fornecido ao trabalhador contratado para prestar serviço em localidade distante da sua residência, em canteiro de obras ou local que, por força da atividade, exija deslocamento e estada",
                                    "R")

        execSQLNATUREZARUBRICAMG(1601, "Ajuda de custo - aeronauta",
                                    "Adicional mensal recebidos pelo aeronauta nos termos da lei nº 5.929, de 30 de outubro de 1973",
                                    "R")

        execSQLNATUREZARUBRICAMG(1602, "Ajuda de custo de transferência",
                                    "Ajuda de custo em parcela única, em razão de transferência de local de trabalho",
                                    "R")

        execSQLNATUREZARUBRICAMG(1620, "Ressarcimento de despesas pelo uso de veículo próprio",
                                    "Ressarcimento de despesas ao trabalhador, pela utilização de veículo de sua propriedade",
                                    "R")

        execSQLNATUREZARUBRICAMG(1621, "Ressarcimento de despesas de viagem, exceto despesas com veículos",
                                    "Ressarcimento de despesas pagas com recursos do trabalhador em viagens a trabalho",
                                    "R")

        execSQLNATUREZARUBRICAMG(1623, "Ressarcimento de provisão",
                                    "Ressarcimento de desconto efetuado em recibos de férias relativo a provisão de contribuição previdenciária e IRRF",
                                    "R")

        execSQLNATUREZARUBRICAMG(1629, "Ressarcimento de outras despesas",
                                    "Ressarcimento de outras despesas pagas pelo trabalhador, não previstas nos itens anteriores",
                                    "R")

        ' 1651 and 1652 split travel allowances at 50% of salary. The 2021 layer later rewrites
        ' both with an end date.
        execSQLNATUREZARUBRICAMG(1651, "Diárias de viagem - até 50% do salário",
                                    "Diárias de viagem ao trabalhador, desde que não exceda a 50% do seu salário-base mensal",
                                    "R")

        execSQLNATUREZARUBRICAMG(1652, "Diárias de viagem - acima de 50% do salário",
                                     "Diárias de viagem superior a 50% do salário-base mensal",
                                     "R")

        ' 1801 is given an end date by the 2021 layer, which also inserts the more specific food
        ' codes 1800, 1806, 1807, 1808 and 1809.
        execSQLNATUREZARUBRICAMG(1801, "Alimentação",
                                    "Auxílio-alimentação",
                                    "R")

        execSQLNATUREZARUBRICAMG(1802, "Etapas (marítimos)",
                                    "Auxílio-alimentação ao trabalhador marítimo",
                                    "R")

        execSQLNATUREZARUBRICAMG(1805, "Moradia",
                                    "Auxílio-moradia",
                                    "R")

        execSQLNATUREZARUBRICAMG(1810, "Transporte",
                                    "Auxílio-transporte",
                                    "R")

        ' 2501 is rewritten by the 2019 layer with a new description, after which 2502 covers the
        ' case of more than two payments a year.
        execSQLNATUREZARUBRICAMG(2501, "Prêmios",
                                    "Prêmios diversos",
                                    "R")

        execSQLNATUREZARUBRICAMG(2510, "Direitos autorais e intelectuais",
                                    "Valor correspondente a participação em produção científica, intelectual ou artística",
                                    "R")

        execSQLNATUREZARUBRICAMG(2801, "Quarentena remunerada",
                                    "Valor equivalente a remuneração se em exercício estivesse, devida ao trabalhador desligado, em período de quarentena",
                                    "R")

        execSQLNATUREZARUBRICAMG(2901, "Empréstimos",
                                    "Empréstimos ao trabalhador para posterior desconto",
                                    "R")

        execSQLNATUREZARUBRICAMG(2902, "Vestuário e equipamentos",
                                    "Valor correspondente a vestuários, equipamentos e outros acessórios fornecidos ao trabalhador e utilizados no local de trabalho para prestação dos respectivos serviços",
                                    "R")

        execSQLNATUREZARUBRICAMG(2920, "Reembolsos diversos",
                                    "Valor relativo a reembolsos diversos referentes a descontos indevidos efetuados em competências anteriores",
                                    "R")

        execSQLNATUREZARUBRICAMG(2930, "Insuficiência de saldo",
                                    "Valor lançado em folha de pagamento para cobertura de excesso de descontos em relação a vencimentos, tanto o valor do vencimento no mês em que houver a insuficiência de saldo, como o respectivo desconto no(s) mês(es) posteriores",
                                    "R")

        execSQLNATUREZARUBRICAMG(2999, "Arredondamentos",
                                    "Valor lançado em folha de pagamento, não superior a 99 centavos, relativo a arrendamentos",
                                    "R")

        execSQLNATUREZARUBRICAMG(3501, "Remuneração por prestação de serviços",
                                    "Remuneração (inclusive adiantamentos) a contribuintes individuais, inclusive honorários, em trabalhos de natureza eventual e sem vínculo trabalhista",
                                    "R")
        execSQLNATUREZARUBRICAMG(3505, "Retiradas (pró-labore) de diretores empregados",
                                    "Pró-labore ou retirada (remuneração) a diretores empregados (CLT)",
                                    "R")

        execSQLNATUREZARUBRICAMG(3506, "Retiradas (pró-labore) de diretores não empregados",
                                    "Pró-labore ou retirada (remuneração) a diretores não empregados",
                                    "R")

        execSQLNATUREZARUBRICAMG(3508, "Retiradas (pró-labore) de proprietários ou sócios",
                                    "Pró-labore ou retirada (remuneração) a proprietários ou sócios da empresa",
                                    "R")

        execSQLNATUREZARUBRICAMG(3509, "Honorários a conselheiros",
                                    "Valor correspondente a honorários pagos a membros de conselho",
                                    "R")

        execSQLNATUREZARUBRICAMG(3520, "Remuneração de cooperado",
                                    "Remuneração a cooperado vinculado a cooperativa de trabalho",
                                    "R")

        ' 4010 also reappears in the 2019 layer. Because of the upsert, the description from that
        ' later call is the one that remains.
        execSQLNATUREZARUBRICAMG(4010, "Complementação salarial de auxílio-doença",
                                    "Complementação salarial de auxílio-doença, extensiva à totalidade dos trabalhadores",
                                    "R")

        execSQLNATUREZARUBRICAMG(4050, "Salário maternidade",
                                    "Remuneração mensal da trabalhadora empregada durante a licença maternidade, quando paga pelo contratante ou órgão público",
                                    "R")

        execSQLNATUREZARUBRICAMG(4051, "Salário maternidade - 13° salário ",
                                    "Valor correspondente ao 13° salário pago pelo contratante ou órgão público, no período de licença maternidade",
                                    "R")

        execSQLNATUREZARUBRICAMG(5001, "13º salário",
                                    "Valor relativo ao 13° salário de trabalhador, inclusive as médias de 13° salário (horas extras, adicional noturno, etc.), exceto se relativo à primeira parcela ou se pago em rescisão contratual - nessa opção devem ser classificadas também o valor pago mensalmente ao trabalhador avulso, a título de 13° salário",
                                    "R")

        execSQLNATUREZARUBRICAMG(5005, "13° salário complementar",
                                    "Valor do 13° salário complementar relativo a diferenças apuradas não consideradas na folha de fechamento do 13° salário",
                                    "R")

        execSQLNATUREZARUBRICAMG(5501, "Adiantamento de salário",
                                    "Valor relativo a adiantamento, antecipação ou pagamento parcial de folha de salários",
                                    "R")

        execSQLNATUREZARUBRICAMG(5504, "13º salário - Adiantamento",
                                    "Valor relativo a adiantamento do 13° salário",
                                    "R")

        execSQLNATUREZARUBRICAMG(5510, "Adiantamento de benefícios previdenciários",
                                    "Valor relativo a adiantamento de benefícios a serem pagos pela Previdência Social Oficial",
                                    "R")

        execSQLNATUREZARUBRICAMG(6000, "Saldo de salários na rescisão contratual",
                                    "Valor correspondente aos dias trabalhados no mês da rescisão contratual",
                                    "R")

        execSQLNATUREZARUBRICAMG(6001, "13º salário relativo ao aviso-prévio indenizado",
                                    "Valor correspondente ao 13° salário incidente sobre o aviso-prévio indenizado",
                                    "R")

        execSQLNATUREZARUBRICAMG(6002, "13° salário proporcional na rescisão",
                                    "Valor correspondente ao 13° salário proporcional pago na rescisão do contrato de trabalho, exceto o pago sobre o aviso-prévio indenizado",
                                    "R")

        execSQLNATUREZARUBRICAMG(6003, "Indenização compensatória do aviso-prévio",
                                    "Valor da maior remuneração do trabalhador, correspondente ao número de dias relativo ao aviso prévio, calculado de acordo com o tempo de serviço do empregado",
                                    "R")

        execSQLNATUREZARUBRICAMG(6004, "Férias - o dobro na rescisão",
                                    "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias não concedidas no prazo legal, inclusive o adicional constitucional",
                                    "R")

        execSQLNATUREZARUBRICAMG(6006, "Férias proporcionais",
                                    "Valor correspondente a 1/12 avos da remuneração a que faz jus a época da rescisão contratual, fração superior a 14 dias por mês de trabalho e a projeção do aviso-prévio indenizado, inclusive o adicional constitucional",
                                    "R")

        execSQLNATUREZARUBRICAMG(6007, "Férias vencidas na rescisão",
                                    "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias vencidas, mas dentro do prazo concessivo, inclusive o adicional constitucional",
                                    "R")

        execSQLNATUREZARUBRICAMG(6101, "Indenização compensatória - multa rescisória 20 ou 40% (CF/88)",
                                    "Valor correspondente a indenização por demissão sem justa causa ou culpa recíproca (essa reconhecida pela justiça do trabalho), por ocasião da rescisão do contrato de trabalho",
                                    "R")

        execSQLNATUREZARUBRICAMG(6102, "Indenização do art. 9º lei nº 7.238/84",
                                    "Valor correspondente a indenização quando a dispensa ocorrer sem justa causa dentro dos trinta dias que antecedem a data base",
                                    "R")

        execSQLNATUREZARUBRICAMG(6103, "Indenização do art. 14 da lei nº 5.889, de 8 de junho de 1973",
                                    "Valor correspondente a indenização do tempo de serviço ao safrista, importância correspondente a 1/12 (um doze avos) do salário mensal, por mês de serviço ou fração superior a 14 (quatorze) dias",
                                    "R")

        execSQLNATUREZARUBRICAMG(6104, "Indenização do art. 479 da CLT ",
                                    "Valor correspondente a metade da remuneração devida ate o termino do contrato a prazo determinado em caso de rescisão antecipada",
                                    "R")

        execSQLNATUREZARUBRICAMG(6105, "Indenização recebida a título de incentivo a demissão",
                                    "Valor correspondente a incentivo a demissão em Programas de Demissão Voluntária - PDV",
                                    "R")

        execSQLNATUREZARUBRICAMG(6106, "Multa do art. 477 da CLT",
                                    "Valor devido ao trabalhador por atraso no pagamento de rescisão do contrato de trabalho (art. 477 da CLT, § 8º)",
                                    "R")

        execSQLNATUREZARUBRICAMG(6107, "Indenização por quebra de estabilidade",
                                    "Valor correspondente a indenização por desligamento durante período de estabilidade legal, ou estabilidade derivada de acordo ou convenção coletiva de trabalho",
                                    "R")

        execSQLNATUREZARUBRICAMG(6129, "Outras Indenizações",
                                    "Valor correspondente a outras indenizações previstas em leis ou em Instrumentos Coletivos de Trabalho, exceto as previstas nos itens anteriores",
                                    "R")

        execSQLNATUREZARUBRICAMG(7001, "Proventos",
                                    "Valor dos proventos de Aposentadoria a servidor público vinculado a Regime Próprio de Previdência Social",
                                    "R")

        execSQLNATUREZARUBRICAMG(7002, "Proventos - Pensão por morte Civil",
                                    "Valor dos proventos por morte a beneficiário de servidor público vinculado a Regime Próprio de Previdência Social",
                                    "R")

        execSQLNATUREZARUBRICAMG(7003, "Proventos - Reserva",
                                    "Valor dos proventos a militar da reserva remunerada",
                                    "R")

        execSQLNATUREZARUBRICAMG(7004, "Proventos - Reforma",
                                    "Valor dos proventos a militar reformado",
                                    "R")

        execSQLNATUREZARUBRICAMG(7005, "Pensão Militar",
                                    "Valor da pensão a beneficiário de militar",
                                    "R")

        execSQLNATUREZARUBRICAMG(9901, "Base de cálculo da contribuição previdenciária",
                                    "Valor total da base de cálculo da contribuição previdenciária",
                                    "R")

        execSQLNATUREZARUBRICAMG(9902, "Total da base de cálculo do FGTS ",
                                    "Valor total da base de cálculo do FGTS",
                                    "R")

        execSQLNATUREZARUBRICAMG(9903, "Total da base de cálculo do IRRF ",
                                    "Valor total da base de cálculo do Imposto de Renda Retido na Fonte",
                                    "R")

        execSQLNATUREZARUBRICAMG(9904, "Total da base de cálculo do FGTS rescisório",
                                    "Valor total da base de cálculo do FGTS rescisório",
                                    "R")

        execSQLNATUREZARUBRICAMG(9905, "Serviço militar",
                                    "Valor não relativo a vencimento ou desconto, relativo à remuneração a que teria direito, se em atividade, o trabalhador afastado do trabalho para prestação do serviço militar obrigatório",
                                    "R")

        execSQLNATUREZARUBRICAMG(9906, "Remuneração no exterior",
                                    "Remuneração recebida no exterior por trabalhador expatriado sobre a qual incida contribuição previdenciária e/ou IRRF e/ou FGTS",
                                    "R")

        execSQLNATUREZARUBRICAMG(9908, "FGTS - depósito",
                                    "Valor do depósito do FGTS",
                                    "R")

        execSQLNATUREZARUBRICAMG(9910, "Seguros",
                                    "Valor relativo a prêmio de seguro de vida em grupo pago a empresa de seguros como benefício do trabalhador",
                                    "R")

        execSQLNATUREZARUBRICAMG(9911, "Assistência Médica",
                                    "Valor não relativo a vencimento ou desconto, relativo à assistência prestada por serviço médico ou odontológico, próprio da empresa ou por ela conveniado, como benefício ao trabalhador",
                                    "R")
        ' 9930 and 9931 are written again by the 2019 layer with descriptions that also mention
        ' RPPS.
        execSQLNATUREZARUBRICAMG(9930, "Salário maternidade pago pela Previdência Social",
                                    "Valor correspondente a remuneração mensal do(a) trabalhador(a) durante a licença maternidade, quando paga pela Previdência Social",
                                    "R")

        execSQLNATUREZARUBRICAMG(9931, "13° salário maternidade pago pela Previdência Social",
                                    "Valor correspondente ao 13° salário do(a) trabalhador(a) durante a licença maternidade, quando pago pela Previdência Social",
                                    "R")

        execSQLNATUREZARUBRICAMG(9932, "Auxílio-doença acidentário",
                                    "Valor relativo a base de cálculo do FGTS incidente sobre benefício previdenciário pago por Previdência Social Oficial a trabalhador afastado por acidente de trabalho",
                                    "R")

        execSQLNATUREZARUBRICAMG(9933, "Auxílio-doença",
                                    "Valor de benefício previdenciário pago por Regime Próprio de Previdência Social",
                                    "R")

        execSQLNATUREZARUBRICAMG(9938, "Isenção IRRF - 65 anos",
                                    "Valor da parcela isenta dos rendimentos de aposentadoria e pensão, transferência para a reserva remunerada ou reforma, pagos por órgão público de previdência oficial ou por entidade de previdência complementar, no caso de contribuinte com idade igual ou superior a 65 Anos ",
                                    "R")

        execSQLNATUREZARUBRICAMG(9939, "Outros valores tributáveis",
                                    "Valor não relativo a vencimento ou desconto mas considerado como base de cálculo do FGTS, e/ou da contribuição previdenciária e/ou do Imposto de Renda Retido na Fonte inclusive suas deduções e isenções",
                                    "R")

        ' 9950 and 9951 receive an end date from the 2021 layer, while their names and
        ' descriptions stay the same.
        execSQLNATUREZARUBRICAMG(9950, "Horas extraordinárias - Banco de horas",
                                    "Quantidade (em número decimal com dois dígitos) de horas extraordinárias incorporadas ao banco de horas",
                                    "R")

        execSQLNATUREZARUBRICAMG(9951, "Horas compensadas - Banco de horas",
                                    "Quantidade (em número decimal com dois dígitos) de horas compensadas no banco de horas",
                                    "R")

        execSQLNATUREZARUBRICAMG(9989, "Outros valores informativos",
                                    "Outros valores informativos, que não sejam vencimentos nem descontos",
                                    "R")

        execSQLNATUREZARUBRICAMG(9999, "Complementação de aposentadoria",
                                    "Para complementação de proventos de aposentadoria.",
                                    "R")

        ' Passed as a string literal, because an Integer 0 would be converted to "0". The exact
        ' text "0000" is what both the INSERT and the quoted lookup in ExistecdNaturezaRubrica
        ' use.
        execSQLNATUREZARUBRICAMG("0000", "Complementação de beneficio de pensão",
                                    "Para complementação do benefício de pensão.",
                                    "R")

        ' 9995 comes after "0000", out of numeric order. Order does not matter here, because each
        ' call checks and writes its own code.
        execSQLNATUREZARUBRICAMG(9995, "Abono Permanência",
                                    "Corresponde ao valor da contribuição previdenciária mensal do servidor que o requerer, desde que tenha cumprido os requisitos para aposentadoria e opte em permanecer em atividade.",
                                    "R")

        ' From here on, the calls pass "D" as the one-character TP_NATUREZA_RUBRICA; every earlier
        ' call in this routine passed "R".
        execSQLNATUREZARUBRICAMG(6901, "Desconto do aviso-prévio",
                                    "Valor descontado do trabalhador que tenha pedido demissão e não cumpriu aviso-prévio, total ou parcialmente",
                                    "D")

        execSQLNATUREZARUBRICAMG(6904, "Multa prevista no art. 480 da CLT",
                                    "Valor descontado do empregado pela rescisão antecipada, por iniciativa do empregado, do contrato de trabalho a termo",
                                    "D")

        execSQLNATUREZARUBRICAMG(9200, "Desconto de Adiantamentos",
                                    "Valor relativo a descontos a título de adiantamentos em geral, como de salários e outros, exceto a 1ª parcela do 13° salário",
                                    "D")

        execSQLNATUREZARUBRICAMG(9201, "Contribuição Previdenciária",
                                    "Desconto a título de contribuição previdenciária",
                                    "D")

        execSQLNATUREZARUBRICAMG(9203, "Imposto de renda retido na fonte",
                                    "Desconto a título de imposto de renda retido na fonte - IRRF",
                                    "D")

        execSQLNATUREZARUBRICAMG(9205, "Provisão de contribuição previdenciária e IRRF",
                                    "Desconto efetuado em recibos de férias relativo a provisão de contribuição previdenciária e IRRF",
                                    "D")

        ' 9209 and 9210 receive an end date from the 2021 layer, which inserts 9207, 9208, 9211
        ' and 9212 alongside them.
        execSQLNATUREZARUBRICAMG(9209, "Faltas ou atrasos",
                                    "Desconto correspondente a faltas, atrasos no início da jornada de trabalho ou à saída antecipada do trabalhador",
                                    "D")

        execSQLNATUREZARUBRICAMG(9210, "DSR s/faltas e atrasos",
                                    "Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre faltas e atrasos do trabalhador",
                                    "D")

        execSQLNATUREZARUBRICAMG(9213, "Pensão alimentícia",
                                    "Desconto correspondente a pensão alimentícia sobre o salário mensal, 13° salário, PLR e férias",
                                    "D")

        execSQLNATUREZARUBRICAMG(9214, "13° salário - desconto de adiantamento",
                                    "Desconto de antecipação do 13° salário",
                                    "D")

        execSQLNATUREZARUBRICAMG(9216, "Desconto de vale- transporte",
                                    "Desconto do vale-transporte referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior",
                                    "D")

        execSQLNATUREZARUBRICAMG(9217, "Contribuição a Outras Entidades e Fundos",
                                    "Desconto relativo a contribuições destinadas a outras entidades e fundos (Terceiros), como por exemplo, Sest, Senat, etc., devidas por algumas categorias de contribuintes individuais",
                                    "D")

        execSQLNATUREZARUBRICAMG(9218, "Retenções judiciais",
                                     "Desconto relativo a retenções de verbas devidas a trabalhadores por ordem judicial, exceto pensão alimentícia",
                                    "D")

        execSQLNATUREZARUBRICAMG(9219, "Desconto de assistência médica ou odontológica",
                                    "Desconto referente a participação do trabalhador no custo de assistência médica ou odontológica, ou em virtude de concessão do benefício em valor maior",
                                    "D")

        ' 9220 is end-dated by the 2021 layer, which adds the separate food discount codes 9240 to
        ' 9244.
        execSQLNATUREZARUBRICAMG(9220, "Alimentação - desconto",
                                    "Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior",
                                    "D")

        execSQLNATUREZARUBRICAMG(9221, "Desconto de férias",
                                    "Valor correspondente a remuneração (dias) de férias do mês corrente pago no mês anterior ou adiantamento de férias",
                                    "D")

        execSQLNATUREZARUBRICAMG(9222, "Desconto de outros impostos e contribuições",
                                    "Desconto de outros impostos, taxas e contribuições, exceto Imposto de Renda Retido na Fonte, contribuição previdenciária e contribuições destinadas a outras entidades e fundos (Terceiros)",
                                    "D")

        execSQLNATUREZARUBRICAMG(9223, "Previdência complementar - parte do empregado",
                                    "Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior",
                                    "D")

        execSQLNATUREZARUBRICAMG(9224, "FAPI - parte do empregado",
                                    "Desconto referente a participação do trabalhador no custo de Fundo de Aposentadoria Programada Individual - FAPI, ou em virtude de concessão do benefício em valor maior",
                                    "D")

        execSQLNATUREZARUBRICAMG(9225, "Previdência complementar - parte do servidor",
                                    "Desconto referente a participação do trabalhador no custeio de Plano de Previdência Complementar do Servidor Público",
                                    "D")

        execSQLNATUREZARUBRICAMG(9226, "Desconto de férias - abono",
                                    "Desconto correspondente ao abono de férias pago no mês anterior ou adiantamento de férias",
                                    "D")

        execSQLNATUREZARUBRICAMG(9230, "Contribuição Sindical - Compulsória",
                                    "Valor correspondente ao desconto da contribuição laboral correspondente a um dia de trabalho a título de contribuição sindical obrigatória",
                                    "D")

        execSQLNATUREZARUBRICAMG(9231, "Contribuição Sindical - Associativa",
                                    "Valor correspondente ao desconto referente a mensalidade sindical do trabalhador",
                                    "D")

        execSQLNATUREZARUBRICAMG(9232, "Contribuição Sindical - Assistencial",
                                    "Valor correspondente ao desconto da contribuição destinada ao custeio das atividades assistenciais do sindicato",
                                    "D")

        execSQLNATUREZARUBRICAMG(9233, "Contribuição sindical - Confederativa",
                                    "Valor correspondente ao desconto da contribuição destinada ao custeio do sistema confederativo",
                                    "D")

        execSQLNATUREZARUBRICAMG(9250, "Seguro de vida - desconto",
                                    "Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior",
                                    "D")

        execSQLNATUREZARUBRICAMG(9254, "Empréstimos consignados - desconto",
                                    "Desconto de trabalhadores a título de empréstimos consignados, para repasse a instituição financeira consignatária",
                                    "D")

        execSQLNATUREZARUBRICAMG(9255, "Empréstimos do empregador - desconto",
                                    "Desconto de trabalhadores a título de empréstimos efetuados pelo empregador ao trabalhador",
                                    "D")

        execSQLNATUREZARUBRICAMG(9258, "Convênios",
                                    "Desconto relativos a convênios diversos com empresas para fornecimento de produtos ou serviços ao empregado, sem pagamento imediato, mas com posterior desconto em folha de pagamento como farmácias, supermercados, etc.",
                                    "D")

        execSQLNATUREZARUBRICAMG(9270, "Danos e prejuízos causados pelo trabalhador",
                                    "Desconto do trabalhador para reparar danos e prejuízos por ele causados",
                                    "D")

        execSQLNATUREZARUBRICAMG(9290, "Desconto de pagamento indevido em meses anteriores",
                                    "Valor correspondente a desconto de verbas pagas indevidamente ao trabalhador em meses anteriores e que estão sendo descontadas no mês de referência, exceto valores relativos a assistência médica, alimentação, previdência complementar e seguro de vida",
                                    "D")

        execSQLNATUREZARUBRICAMG(9299, "Outros descontos",
                                    "Outros descontos não previstos nos itens anteriores",
                                   "D")

        ' The last code in the base list. Nothing after it depends on the order of these calls.
        execSQLNATUREZARUBRICAMG(9350, "Retenção do teto constitucional",
                                    "Valor retido no caso de a remuneração ou subsídio ultrapassar o teto constitucional.",
                                    "D")
    End Sub

    ''' <summary>
    ''' Second layer of codes, gated on code 1411. When 1411 is absent, every call below runs; once
    ''' it exists, the whole block is skipped on later upgrades. Calls after 1411 that failed are
    ''' therefore not retried by a later run, because the gate looks at 1411 alone. Codes already in
    ''' the base list (1020, 2501, 4010, 9930, 9931) take the UPDATE path and get the descriptions
    ''' given here.
    ''' </summary>
    Private Sub PopulaNaturezaRubrica_2019()

        If AuditaBaseDados_AuditaDB("GPG", "TCMG_NATUREZA_RUBRICA", "", "", 0) Then
            ' CD_NATUREZA_RUBRICA is varchar while 1411 is an unquoted integer, so SQL Server
            ' converts the stored codes to int for the comparison. This works only while every
            ' stored code is numeric text, as "0000" is.
            glbSQL = "Select COUNT(*) QTDE from TCMG_NATUREZA_RUBRICA WHERE CD_NATUREZA_RUBRICA = 1411"
            If (supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma)) Then
                ' COUNT(*) returns one row, so QTDE is 0 exactly when 1411 is missing. That is the
                ' only case in which the batch runs.
                If (glbSnapShot("qtde").Value < 1) Then
                    execSQLNATUREZARUBRICAMG(1411, "Auxílio-natalidade",
                                        "Valor relativo ao nascimento do filho de servidor público, previsto em lei",
                                        "R")
                    execSQLNATUREZARUBRICAMG(1412, "Abono permanência",
                                        "Valor relativo ao abono de permanência, de acordo com a CF/1988",
                                        "R")
                    ' 1603 and 1604 split the cost allowance at 50% of monthly pay. The 2021 layer
                    ' later rewrites 1604 with an end date and a slightly longer name.
                    execSQLNATUREZARUBRICAMG(1603, "Ajuda de custo - até 50% da remuneração mensal",
                                        "Ajuda de custo paga ao trabalhador, desde que não exceda a 50% da sua remuneração mensal",
                                        "R")
                    execSQLNATUREZARUBRICAMG(1604, "Ajuda de custo - acima de 50% da remuneração",
                                        "Ajuda de custo paga ao trabalhador, superior a 50% da sua remuneração mensal",
                                        "R")
                    execSQLNATUREZARUBRICAMG(1650, "Diárias de viagem",
                                        "Diárias de viagem ao trabalhador",
                                        "R")
                    execSQLNATUREZARUBRICAMG(1899, "Outros auxílios",
                                        "Valores relativos a outros auxílios não previstos nos itens anteriores",
                                        "R")
                    ' 2502 is first inserted here with no end date. The 2021 layer then closes it,
                    ' which is why that layer must run after this one.
                    execSQLNATUREZARUBRICAMG(2502, "Liberalidades concedidas em mais de duas parcelas anuais",
                                        "Liberalidades concedidas pelo empregador em forma de bens, serviços ou valor em dinheiro a empregado ou a grupo de empregados, em razão de desempenho superior ao ordinariamente esperado no exercício de suas atividades, em mais de duas parcelas anuais",
                                        "R")
                    execSQLNATUREZARUBRICAMG(3525, "Côngruas, prebendas e afins",
                                        "Valores pagos a ministros de confissão religiosa e que independem de natureza e da quantidade do trabalho executado",
                                        "R")
                    execSQLNATUREZARUBRICAMG(4011, "Complemento de salário-mínimo - RPPS",
                                        "Valor correspondente à diferença entre o salário-mínimo e o valor do vencimento do cargo efetivo pago a servidor público vinculado a Regime Próprio de Previdência Social (RPPS)",
                                        "R")
                    execSQLNATUREZARUBRICAMG(7006, "Auxílio-reclusão",
                                        "Valor de auxílio-reclusão para o servidor público de baixa renda",
                                        "R")
                    execSQLNATUREZARUBRICAMG(7007, "Pensões especiais",
                                        "Valor das pensões de caráter especial diferentes de pensão por morte",
                                        "R")
                    execSQLNATUREZARUBRICAMG(7008, "Complementação de aposentadoria/ pensão",
                                        "Valor relativo à complementação de aposentadoria/pensão vinculada ao Regime Geral de Previdência Social (RGPS)",
                                        "R")
                    execSQLNATUREZARUBRICAMG(9260, "Fies-desconto",
                                        "Desconto referente à amortização de financiamento do Fundo de Financiamento Estudantil (Fies), para repasse à instituição consignatária",
                                        "D")
                    execSQLNATUREZARUBRICAMG(9291, "Abate-teto",
                                        "Valor deduzido da remuneração total do segurado que supere o teto remuneratório constitucional",
                                        "D")
                    execSQLNATUREZARUBRICAMG(9292, "Ressarcimento ao erário",
                                        "Valor deduzido da remuneração para pagamento de ressarcimento ou de penalidade",
                                        "D")
                    execSQLNATUREZARUBRICAMG(9907, "Total da contribuição da previdenciária patronal",
                                        "Valor total da contribuição previdenciária patronal para o RPPS (normal, suplementar e aportes)",
                                        "R")
                    execSQLNATUREZARUBRICAMG(9909, "Base de cálculo da contribuição previdenciária - Aposentados e Pensionistas",
                                        "Valor total da base de cálculo da contribuição previdenciária dos proventos e pensões",
                                        "R")
                    execSQLNATUREZARUBRICAMG(9930, "Salário maternidade pago pela Previdência Social",
                                        "Valor correspondente a remuneração mensal do(a) trabalhador(a) durante a licença maternidade, quando paga pela Previdência Social (RGPS ou pela Unidade Gestora do RPPS)",
                                        "R")
                    execSQLNATUREZARUBRICAMG(9931, "13° salário maternidade pago pela Previdência Social",
                                        "Valor correspondente ao 13° salário do(a) trabalhador(a) durante a licença maternidade, quando pago pela Previdência Social (RGPS ou pela Unidade Gestora do RPPS)",
                                        "R")
                    execSQLNATUREZARUBRICAMG(1020, "Férias - gozadas",
                                        "Valor correspondente a remuneração a que faz jus na época da concessão das férias e o adicional constitucional a que o trabalhador adquiriu direito, inclusive o adiantamento de férias, quando pagas antecipadamente  – nessa opção deve ser classificado também o valor pago mensalmente ao trabalhador avulso e ao empregado com contrato de trabalho intermitente, a título de férias",
                                        "R")
                    execSQLNATUREZARUBRICAMG(2501, "Prêmios",
                                        "Liberalidades concedidas pelo empregador em forma de bens, serviços ou valor em dinheiro a empregado ou a grupo de empregados, em razão de desempenho superior ao ordinariamente esperado no exercício de suas atividades, em até duas parcelas anuais",
                                        "R")
                    execSQLNATUREZARUBRICAMG(4010, "Complementação salarial de auxílio-doença",
                                        "Complementação salarial de auxílio-doença ao trabalhador afastado por acidente de trabalho ou por doença",
                                        "R")

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Third layer, gated on code 1216 in the same way that the 2019 layer is gated on 1411. The
    ''' first group inserts new codes with an explicit start and no end. The second group rewrites
    ''' existing codes with an end date and the original default start, closing them without moving
    ''' their start.
    ''' </summary>
    Private Sub PopulaNaturezaRubrica_2021()

        If AuditaBaseDados_AuditaDB("GPG", "TCMG_NATUREZA_RUBRICA", "", "", 0) Then
            ' Same varchar-to-int comparison as the 1411 gate. Here 1216, the first code inserted
            ' below, marks the layer as applied.
            glbSQL = "Select COUNT(*) QTDE from TCMG_NATUREZA_RUBRICA WHERE CD_NATUREZA_RUBRICA = 1216"
            If (supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma)) Then
                If (glbSnapShot("qtde").Value < 1) Then
                    execSQLNATUREZARUBRICAMG(1216, "Adicional de localidade",
                                        "Adicional pela realização de atividade em localidade transfronteiriços",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(1217, "Gratificação de curso/concurso",
                                        "Adicional pela realização de atividade em localidade transfronteiriços",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(1800, "Alimentação concedida em pecúnia",
                                        "Alimentação concedida sob a forma de pecúnia",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(1806, "Alimentação em ticket ou cartão, vinculada ao PAT",
                                        "Alimentação concedida sob a forma de ticket ou cartão, por empresa vinculada ao PAT",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(1808, "Cesta básica ou refeição, vinculada ao PAT",
                                        "Alimentação concedida sob a forma de cesta básica ou refeição, por empresa vinculada ao PAT",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(1809, "Cesta básica ou refeição, não vinculada ao PAT",
                                        "Alimentação concedida sob a forma de cesta básica ou refeição, por empresa não vinculada ao PAT",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(3510, "Gratificação (jeton)",
                                        "Valor correspondente a gratificação (jeton) por comparecimento a sessões ou reuniões",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(3511, "Gratificação eleitoral",
                                        "Valor correspondente ao exercício da atividade pelo juiz eleitoral",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(1807, "Alimentação em ticket ou cartão, não vinculada ao PAT",
                                        "Alimentação concedida sob a forma de ticket ou cartão, por empresa não vinculada ao PAT",
                                        "R", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9202, "Contribuição militar",
                                        "Desconto relativo à seguridade do militar e seus dependentes",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9207, "Faltas",
                                        "Desconto decorrente de ausência de trabalho durante todo o dia em razão de, por exemplo, falta injustificada, suspensão disciplinar, greve",
                                    "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9208, "Atrasos",
                                        "Desconto decorrente de ausência de trabalho em razão de, por exemplo, atrasos no início da jornada de trabalho ou de saída antecipada do trabalhador",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9211, "DSR sobre faltas",
                                        "Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre faltas do trabalhador",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9240, "Alimentação concedida em pecúnia - desconto",
                                        "Desconto referente à alimentação concedida sob a forma de pecúnia",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9242, "Alimentação em ticket ou cartão, não vinculada ao PAT - desconto",
                                        "Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de ticket ou cartão, por empresa não vinculada ao PAT",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9243, "Cesta básica ou refeição, vinculada ao PAT - desconto",
                                        "Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de cesta básica ou refeição, por empresa vinculada ao PAT",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9244, "Cesta básica ou refeição, não vinculada ao PAT - desconto",
                                        "Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de cesta básica ou refeição, por empresa não vinculada ao PAT",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9293, "Honorários advocatícios",
                                        "Valor descontado do trabalhador por determinação judicial a ser pago ao advogado/escritório de advocacia",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9212, "DSR sobre atrasos",
                                        "Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre atrasos do trabalhador",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9241, "Alimentação em ticket ou cartão, vinculada ao PAT – desconto",
                                        "Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de ticket ou cartão, por empresa vinculada ao PAT",
                                        "D", Nothing, "01/01/2021")
                    execSQLNATUREZARUBRICAMG(9294, "Redutor EC 41/03",
                                        "Valor descontado da remuneração do instituidor da pensão (Emenda Constitucional 41/2003)",
                                        "D", Nothing, "01/01/2021")

                    ' From here on, the fifth argument is a real dtFim and the sixth repeats the
                    ' table's default start. The UPDATE therefore keeps DATA_INICIO unchanged
                    ' while setting DATA_FIM. Leaving dtInicio empty would write the same start,
                    ' since an empty value also falls back to the default.
                    execSQLNATUREZARUBRICAMG(1604, "Ajuda de custo - acima de 50% da remuneração mensal",
                                        "Ajuda de custo paga ao trabalhador, superior a 50% da sua remuneração mensal",
                                        "R", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(1651, "Diárias de viagem - até 50% do salário",
                                        "Diárias de viagem ao trabalhador, desde que não exceda a 50% do seu salário-base mensal",
                                        "R", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(1652, "Diárias de viagem - acima de 50% do salário",
                                        "Diárias de viagem superior a 50% do saláriobase mensal",
                                        "R", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(1801, "Alimentação",
                                        "Auxílio-alimentação",
                                        "R", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(2502, "Liberalidades concedidas em mais de duas parcelas anuais",
                                        "Liberalidades concedidas pelo empregador em forma de bens, serviços ou valor em dinheiro a empregado ou a grupo de empregados, em razão de desempenho superior ao ordinariamente esperado no exercício de suas atividades, em mais de duas parcelas anuais",
                                        "R", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(9209, "Faltas ou atrasos",
                                        "Desconto correspondente a faltas, atrasos no início da jornada de trabalho ou à saída antecipada do trabalhador",
                                        "D", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(9210, "DSR s/faltas e atrasos",
                                        "Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre faltas e atrasos do trabalhador",
                                        "D", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(9220, "Alimentação - desconto",
                                        "Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior",
                                         "D", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(9909, "Base de cálculo da contribuição previdenciária - Aposentados e Pensionistas",
                                            "Valor total da base de cálculo da contribuição previdenciária dos proventos e pensões",
                                            "R", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(9950, "Horas extraordinárias - Banco de horas",
                                            "Quantidade (em número decimal com dois dígitos) de horas extraordinárias incorporadas ao banco de horas",
                                            "R", "01/01/2021", "01/01/2013")
                    execSQLNATUREZARUBRICAMG(9951, "Horas compensadas - Banco de horas",
                                                "Quantidade (em número decimal com dois dígitos) de horas compensadas no banco de horas",
                                                "R", "01/01/2021", "01/01/2013")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Upserts one code. ExistecdNaturezaRubrica decides between UPDATE and INSERT, so rerunning
    ''' any seeding routine refreshes texts instead of duplicating keys. Every text value is quoted,
    ''' with embedded single quotes doubled by Replace, so it's becomes 'it''s'. In both branches,
    ''' an empty dtInicio writes the fixed default start and an empty or Nothing dtFim writes null.
    ''' An UPDATE without dates therefore also clears an end date set earlier.
    ''' </summary>
    Private Sub execSQLNATUREZARUBRICAMG(ByVal cdNaturezaRubrica As String, ByVal nmCampo As String, ByVal dsCampo As String, ByVal tpNaturezaRubrica As String, Optional dtFim As String = "", Optional dtInicio As String = "")
        Dim SQL As String
        ' If the existence query itself fails, this returns False and the INSERT branch is taken.
        ' On a key that already exists, that INSERT then fails on the primary key and is logged.
        If ExistecdNaturezaRubrica(cdNaturezaRubrica) Then
            SQL = "UPDATE TCMG_NATUREZA_RUBRICA SET "
            SQL &= "NM_CAMPO = " & "'" & Replace(CStr(nmCampo), "'", "''") & "'"
            SQL &= ", DS_CAMPO = " & "'" & Replace(dsCampo, "'", "''") & "'"
            SQL &= ", TP_NATUREZA_RUBRICA = " & "'" & Replace(tpNaturezaRubrica, "'", "''") & "'"
            ' IIf picks the quoted dtInicio when one is given, and otherwise the same literal
            ' start that the table default uses.
            SQL &= ", DATA_INICIO = " & IIf(dtInicio <> "", "'" + Replace(dtInicio, "'", "''") + "'", "'01/01/2013'")
            ' The unquoted null keyword is written when dtFim is empty, so the column is set to
            ' SQL NULL rather than to an empty string.
            SQL &= ", DATA_FIM = " & IIf(dtFim <> "", "'" + Replace(dtFim, "'", "''") + "'", "null")
            SQL += " WHERE "
            ' The WHERE compares against a quoted string, so the match is on exact text: "0000"
            ' matches only "0000", not "0".
            SQL &= "CD_NATUREZA_RUBRICA = " & "'" & Replace(cdNaturezaRubrica, "'", "''") & "'"
        Else
            SQL = "INSERT INTO TCMG_NATUREZA_RUBRICA "
            SQL += "(CD_NATUREZA_RUBRICA, NM_CAMPO, DS_CAMPO, TP_NATUREZA_RUBRICA" &
                   ", DATA_INICIO" &
                   ", DATA_FIM" &
                   ") "
            SQL &= " VALUES (" & "'" & Replace(cdNaturezaRubrica, "'", "''") & "'," &
                      "'" & Replace(CStr(nmCampo), "'", "''") & "'," &
                      "'" & Replace(dsCampo, "'", "''") & "', " &
                      "'" & Replace(tpNaturezaRubrica, "'", "''") & "'"
            SQL &= "," & IIf(dtInicio <> "", "'" + Replace(dtInicio, "'", "''") + "'", "'01/01/2013'")
            SQL &= "," & IIf(dtFim <> "", "'" + Replace(dtFim, "'", "''") + "'", "null")
            SQL += ")"
        End If
        ' Uses glbDatabase and glbDataBaseODBC, like the table's creation. The statement sits in
        ' the local SQL variable, not in glbSQL.
        If (Not supCreateRecordset(SQL, , glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma)) Then
            Call subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Looks up one code using a quoted literal with embedded quotes doubled, and returns True when
    ''' a row comes back. On a failed query, it logs and exits, so the function returns its default
    ''' of False. PValor has no declared type, so numbers and strings are both accepted and go
    ''' through CStr; for example, 1411 becomes '1411'.
    ''' </summary>
    Public Function ExistecdNaturezaRubrica(ByVal PValor) As Boolean
        Dim recNaturezaRubrica As DAORecordset
        ' TOP 1 is enough, because only the presence of a row matters, never its contents.
        If (Not supCreateRecordset("Select top 1 * from TCMG_NATUREZA_RUBRICA where CD_NATUREZA_RUBRICA = '" & Replace(CStr(PValor), "'", "''") & "'", , glbDatabase, glbDataBaseODBC, , glbPlataforma, recNaturezaRubrica)) Then
            Call subTrataErro()
            Exit Function
        Else

            ' EOF right after opening means no row matched, so Not EOF is the existence result.
            ' The recordset is then closed and released before returning.
            ExistecdNaturezaRubrica = Not (recNaturezaRubrica.EOF)
            recNaturezaRubrica.Close()
            recNaturezaRubrica = Nothing
        End If
    End Function

    ''' <summary>
    ''' Creates TCMG_SITUACAOCONTRATO, with one row per CD_SITUACAO, each mapped to a CD_SIGLA_TCMG,
    ''' its description and an optional three-character TIPO_CARGO_AGENTE_POLITICO. Unlike the
    ''' nearby column helpers, a failed CREATE here is logged through subTrataErro.
    ''' </summary>
    Private Sub CriarTabela_TCMG_SITUACAOCONTRATO()

        If (Not AuditaBaseDados_AuditaDB("GP", "TCMG_SITUACAOCONTRATO", "", "", 0)) Then

            If (Not supExecutaSQL("CREATE TABLE dbo.TCMG_SITUACAOCONTRATO( " +
                          "  CD_SITUACAO int NOT NULL, " +
                          "  CD_SIGLA_TCMG int NOT NULL, " +
                          "  DS_SIGLA_TCMG VARCHAR(150) NOT NULL, " +
                          "  TIPO_CARGO_AGENTE_POLITICO VARCHAR(3) NULL," +
                          " PRIMARY KEY(CD_SITUACAO))", 0, glbDatabaseEmpresaODBC)) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Creates the seven SIACE tables, each only when its check fails. On Error Resume Next sends
    ''' any runtime error to the next statement, so one failed table does not stop the rest. The
    ''' empty Then branches also pass over a false result from supCreateRecordset without logging.
    ''' Column types depend on glbPlataforma: when it is 2, SMALLINT and VARCHAR(1) are used; any
    ''' other value gets INTEGER and TEXT(1).
    ''' </summary>
    Private Sub CriaTabelas()
        On Error Resume Next

        If (Not AuditaBaseDados("GP", "SIACECargos", " ", " ", 0)) Then
            ' The two cargo columns keep the same names on both platforms; only their integer type
            ' changes.
            If (glbPlataforma = 2) Then
                glbSQL = "CREATE TABLE SIACECargos ("
                glbSQL = glbSQL & "CdCargoPrefeito SMALLINT, "
                glbSQL = glbSQL & "CdCargoVicePrefeito SMALLINT )"
            Else
                glbSQL = "CREATE TABLE SIACECargos ("
                glbSQL = glbSQL & "CdCargoPrefeito INTEGER, "
                glbSQL = glbSQL & "CdCargoVicePrefeito INTEGER)"
            End If
            ' After a successful CREATE, a glbPlataforma of 1 refreshes the DAO TableDefs
            ' collection of glbDatabase, so later lookups through that collection see the new
            ' table. Other platforms skip the refresh.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            ElseIf (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' A single-column table. Its CREATE follows the same platform choice and refresh rule as
        ' SIACECargos.
        If (Not AuditaBaseDados("GP", "SIACECargosSecretarios", " ", " ", 0)) Then
            If (glbPlataforma = 2) Then
                glbSQL = "CREATE TABLE SIACECargosSecretarios ("
                glbSQL = glbSQL & "cdCargoSecretario SMALLINT)"
            Else
                glbSQL = "CREATE TABLE SIACECargosSecretarios ("
                glbSQL = glbSQL & "cdCargoSecretario INTEGER)"
            End If
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            ElseIf (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' A single-column table for the remaining agents' cargo, built the same way as the
        ' secretaries' table above.
        If (Not AuditaBaseDados("GP", "SIACECargosOutrosAgentes", " ", " ", 0)) Then
            If (glbPlataforma = 2) Then
                glbSQL = "CREATE TABLE SIACECargosOutrosAgentes ("
                glbSQL = glbSQL & "cdCargoOutros SMALLINT)"
            Else
                glbSQL = "CREATE TABLE SIACECargosOutrosAgentes ("
                glbSQL = glbSQL & "cdCargoOutros INTEGER)"
            End If
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            ElseIf (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        '''''''''''''''''''''''''''''''''''''''SIACEVERBASPREFEITO'''''''''''''''''''''''''
        If (Not AuditaBaseDados("GP", "SIACEVerbasPrefeito", " ", " ", 0)) Then
            ' The four SIACEVerbas tables share one layout: cdVerba, one-character inOperacao and
            ' inTipoValor, and inFuncao. Only the table name differs among them.
            If (glbPlataforma = 2) Then
                glbSQL = "CREATE TABLE SIACEVerbasPrefeito ("
                glbSQL = glbSQL & "cdVerba SMALLINT, "
                glbSQL = glbSQL & "inOperacao VARCHAR(1), "
                glbSQL = glbSQL & "inTipoValor VARCHAR(1), "
                glbSQL = glbSQL & "inFuncao SMALLINT)"
            Else
                glbSQL = "CREATE TABLE SIACEVerbasPrefeito ("
                glbSQL = glbSQL & "cdVerba INTEGER, "
                glbSQL = glbSQL & "inOperacao TEXT(1), "
                glbSQL = glbSQL & "inTipoValor TEXT(1), "
                glbSQL = glbSQL & "inFuncao INTEGER)"
            End If
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            ElseIf (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        '''''''''''''''''''''''''''''''''''''''SIACEVERBASVICEPREFEITO'''''''''''''''''''''''''
        If (Not AuditaBaseDados("GP", "SIACEVerbasVicePrefeito", " ", " ", 0)) Then
            ' Same layout and platform choice as SIACEVerbasPrefeito.
            If (glbPlataforma = 2) Then
                glbSQL = "CREATE TABLE SIACEVerbasVicePrefeito ("
                glbSQL = glbSQL & "cdVerba SMALLINT, "
                glbSQL = glbSQL & "inOperacao VARCHAR(1), "
                glbSQL = glbSQL & "inTipoValor VARCHAR(1), "
                glbSQL = glbSQL & "inFuncao SMALLINT)"
            Else
                glbSQL = "CREATE TABLE SIACEVerbasVicePrefeito ("
                glbSQL = glbSQL & "cdVerba INTEGER, "
                glbSQL = glbSQL & "inOperacao TEXT(1), "
                glbSQL = glbSQL & "inTipoValor TEXT(1), "
                glbSQL = glbSQL & "inFuncao INTEGER)"
            End If
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            ElseIf (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        '''''''''''''''''''''''''''''''''''''''SIACEVERBASSECRETARIOS'''''''''''''''''''''''''
        If (Not AuditaBaseDados("GP", "SIACEVerbasSecretarios", " ", " ", 0)) Then
            ' Same layout and platform choice as SIACEVerbasPrefeito.
            If (glbPlataforma = 2) Then
                glbSQL = "CREATE TABLE SIACEVerbasSecretarios ("
                glbSQL = glbSQL & "cdVerba SMALLINT, "
                glbSQL = glbSQL & "inOperacao VARCHAR(1), "
                glbSQL = glbSQL & "inTipoValor VARCHAR(1), "
                glbSQL = glbSQL & "inFuncao SMALLINT)"
            Else
                glbSQL = "CREATE TABLE SIACEVerbasSecretarios ("
                glbSQL = glbSQL & "cdVerba INTEGER, "
                glbSQL = glbSQL & "inOperacao TEXT(1), "
                glbSQL = glbSQL & "inTipoValor TEXT(1), "
                glbSQL = glbSQL & "inFuncao INTEGER)"
            End If
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            ElseIf (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        '''''''''''''''''''''''''''''''''''''''SIACEVERBASOUTROSAGENTES'''''''''''''''''''''''''
        If (Not AuditaBaseDados("GP", "SIACEVerbasOutrosAgentes", " ", " ", 0)) Then
            ' Same layout and platform choice as SIACEVerbasPrefeito.
            If (glbPlataforma = 2) Then
                glbSQL = "CREATE TABLE SIACEVerbasOutrosAgentes ("
                glbSQL = glbSQL & "cdVerba SMALLINT, "
                glbSQL = glbSQL & "inOperacao VARCHAR(1), "
                glbSQL = glbSQL & "inTipoValor VARCHAR(1), "
                glbSQL = glbSQL & "inFuncao SMALLINT)"
            Else
                glbSQL = "CREATE TABLE SIACEVerbasOutrosAgentes ("
                glbSQL = glbSQL & "cdVerba INTEGER, "
                glbSQL = glbSQL & "inOperacao TEXT(1), "
                glbSQL = glbSQL & "inTipoValor TEXT(1), "
                glbSQL = glbSQL & "inFuncao INTEGER)"
            End If
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then
            ElseIf (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the VIAP and AFAST rows to TCMG_LAYOUT when ID 7 and ID 8 are missing. The INSERT
    ''' supplies no ID, so the check relies on the new row having received that ID. A false result
    ''' for the VIAP insert exits before AFAST is tried, while On Error Resume Next lets a runtime
    ''' error fall through to the next statement.
    ''' </summary>
    Private Sub AdicionaLayouts()
        On Error Resume Next

        ' supExisteSQL is asked whether the SELECT returns a row, and the INSERT runs only when it
        ' does not.
        If Not supExisteSQL("SELECT ID FROM TCMG_LAYOUT WHERE ID = 7", 0, glbDatabaseEmpresaODBC) Then
            glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('VIAP','Vínculo do Agente Público', '2018002001')"
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then Exit Sub
        End If

        ' Checked independently of ID 7, so a database that already has VIAP still gets AFAST.
        If Not supExisteSQL("SELECT ID FROM TCMG_LAYOUT WHERE ID = 8", 0, glbDatabaseEmpresaODBC) Then
            glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('AFAST','Afastamento', '2018002001')"
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Adds SQINTERVALO to TCMG_AFASTAMENTO_VERBA and sets it to 1 on every existing row. The
    ''' UPDATE sits inside the same check as the ALTER, so it runs only on the upgrade that adds the
    ''' column. The results of both calls are ignored.
    ''' </summary>
    Private Sub Adiciona_Afastamento_Verba_SqIntervalo()
        If (Not AuditaBaseDados("GP", "TCMG_AFASTAMENTO_VERBA", "SQINTERVALO", " ", 0)) Then
            Call funExecutaSQLEx("ALTER TABLE TCMG_AFASTAMENTO_VERBA ADD SQINTERVALO INT", 512, glbDatabaseEmpresaODBC)
            ' The column is nullable, so rows inserted later get a value only if their own INSERT
            ' supplies one; this UPDATE touches only the rows present now.
            Call funExecutaSQLEx("UPDATE TCMG_AFASTAMENTO_VERBA SET SQINTERVALO = 1", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub
    ''' <summary>
    ''' When IN_SITUACAO_FUNCIONAL is missing, adds it and backfills it from
    ''' FUNCIONARIO.inSituacaoFuncional. The mapping sends 1 to 2, 2 to 1, and anything else, null
    ''' included, to 3; for example, a contract with inSituacaoFuncional 2 gets 1. The backfill runs
    ''' only if the ALTER succeeds, and rows without a matching FUNCIONARIO contract keep null.
    ''' </summary>
    Private Sub alteraTabelaTCMGFuncionario()
        If Not AuditaBaseDados("GP", "TCMG_FUNCIONARIO", "IN_SITUACAO_FUNCIONAL", " ", 0) Then
            If supExecutaSQL("alter table TCMG_FUNCIONARIO add IN_SITUACAO_FUNCIONAL int ", 0, glbDatabaseEmpresaODBC) Then
                glbSQL = "update t "
                ' A simple CASE never matches null, so a null inSituacaoFuncional takes the ELSE
                ' branch and becomes 3. CorrigeSituacao_TCMG_FUNCIONARIO applies the same mapping.
                glbSQL = glbSQL & "set t.IN_SITUACAO_FUNCIONAL=case f.inSituacaoFuncional when 1 then 2 when 2 then 1 else 3 end "
                glbSQL = glbSQL & "From FUNCIONARIO f "
                ' The join uses both the matricula and the contract sequence, so an employee with
                ' two contracts gets a separate value for each contract.
                glbSQL = glbSQL & "inner Join TCMG_FUNCIONARIO t on f.cdMatricula=t.CD_MATRICULA and f.SqContrato=t.SQ_CONTRATO"

                ' The UPDATE's result is not checked. Its empty If body means a failure is neither
                ' logged nor stops the upgrade.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds InAfastPreliminar and DtAfastPreliminar to TCMG_HISTORICO_AFASTAMENTO, each only when
    ''' missing. SQL Server accepts InAfastPreliminar as NOT NULL on a populated table only with a
    ''' default; the named default df_InAfastPreliminar writes 0 into every existing row. If that
    ''' ALTER fails, the routine returns before adding DtAfastPreliminar.
    ''' </summary>
    Private Sub alteraTabelaTCMGHistoricoAfastamento()
        If Not AuditaBaseDados("GP", "TCMG_HISTORICO_AFASTAMENTO", "InAfastPreliminar", " ", 0) Then

            ' vbCrLf only separates the column definition from its constraint clause within the
            ' one statement.
            If Not supExecutaSQL("alter table TCMG_HISTORICO_AFASTAMENTO add InAfastPreliminar smallint NOT NULL " & vbCrLf &
                             "CONSTRAINT df_InAfastPreliminar DEFAULT 0 ", 0, glbDatabaseEmpresaODBC) Then
                Exit Sub
            End If
        End If
        ' DtAfastPreliminar is nullable, so it needs no default, and existing rows hold null until
        ' something sets it.
        If Not AuditaBaseDados("GP", "TCMG_HISTORICO_AFASTAMENTO", "DtAfastPreliminar", " ", 0) Then
            supExecutaSQL("alter table TCMG_HISTORICO_AFASTAMENTO add DtAfastPreliminar datetime ", 0, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Creates TCMG_VINCULO with the same shape as TCMG_SITUACAOCONTRATO, but keyed by a smallint
    ''' CD_VINCULO. A check result equal to 0 counts as missing.
    ''' </summary>
    Private Sub CriaTabela_TCMG_VINCULO()
        If AuditaBaseDados("GP", "TCMG_VINCULO", "", " ", 0) = 0 Then
            ' The multi-line string literal is sent as one statement, and its result is not
            ' examined.
            funExecutaSQLEx("
CREATE TABLE TCMG_VINCULO (
	CD_VINCULO smallint NOT NULL,
	CD_SIGLA_TCMG int NOT NULL,
	DS_SIGLA_TCMG varchar(150) NOT NULL,
	TIPO_CARGO_AGENTE_POLITICO varchar(3) NULL,
 CONSTRAINT PK_TCMG_VINCULO PRIMARY KEY (CD_VINCULO))
", 640, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Synchronises TCMG_FUNCIONARIO with FUNCIONARIO in one T-SQL batch driven by a cursor. The
    ''' cursor reads two queries. One returns contracts that have no TCMG_FUNCIONARIO row yet, with
    ''' ID 0. The other returns existing rows whose IN_SITUACAO_FUNCIONAL is null or differs from
    ''' the mapped FUNCIONARIO value, with their real ID. The loop inserts when ID is 0 and updates
    ''' otherwise; 0 works as the marker because TCMG_FUNCIONARIO.ID is an identity starting at 1.
    ''' </summary>
    Private Sub CorrigeSituacao_TCMG_FUNCIONARIO()
        ' New contracts are taken only when DTRESCISAO is null or its year*100+month is not before
        ' that of DTFOLHA from the first EMPRESA row returned. A rescission in month 3 of year Y
        ' gives Y*100+3, which is smaller than Y*100+5 for payroll month 5, so that contract gets
        ' no row. Existing rows are updated regardless of rescission. The two halves never return
        ' the same contract. The UPDATE matches on matricula and contract, so duplicate rows for
        ' one pair all change together.
        funExecutaSQLEx("
    DECLARE @curFuncionario CURSOR;
	DECLARE @CDMATRICULA INTEGER;
	DECLARE @SQCONTRATO INTEGER;
	DECLARE @SITUACAO   INTEGER;
	DECLARE @ID         INTEGER;

	SET @curFuncionario = CURSOR FOR
	(SELECT A.CDMATRICULA, A.SQCONTRATO, CASE A.INSITUACAOFUNCIONAL WHEN 1 THEN 2 WHEN 2 THEN 1 ELSE 3 END AS INSITUACAOFUNCIONAL, 0 AS ID
	FROM FUNCIONARIO A
	WHERE NOT EXISTS
			(SELECT DISTINCT 1 
			 FROM TCMG_FUNCIONARIO B
			 WHERE B.CD_MATRICULA = A.CDMATRICULA
		       AND B.SQ_CONTRATO  = A.SQCONTRATO)
	  AND (A.DTRESCISAO IS NULL OR
		 ((( YEAR(A.DTRESCISAO)*100) + MONTH(A.DTRESCISAO)) >= (SELECT TOP 1 ((YEAR(E.DTFOLHA)*100) + MONTH(E.DTFOLHA)) FROM EMPRESA E)))

	UNION

	SELECT  CDMATRICULA, SQCONTRATO, CASE B.INSITUACAOFUNCIONAL WHEN 1 THEN 2 WHEN 2 THEN 1 ELSE 3 END AS INSITUACAOFUNCIONAL, ID
	FROM TCMG_FUNCIONARIO A
	INNER JOIN FUNCIONARIO B ON A.CD_MATRICULA = B.CDMATRICULA AND A.SQ_CONTRATO = B.SQCONTRATO
	WHERE A.IN_SITUACAO_FUNCIONAL IS NULL
	   OR A.IN_SITUACAO_FUNCIONAL <> CASE B.INSITUACAOFUNCIONAL WHEN 1 THEN 2 WHEN 2 THEN 1 ELSE 3 END);

	OPEN @curFuncionario;  
	FETCH NEXT FROM @curFuncionario
	INTO @CdMatricula, @SqContrato, @Situacao, @ID;
	
	WHILE @@FETCH_STATUS = 0  
	BEGIN 
		IF @ID = 0 
		BEGIN
			INSERT INTO TCMG_FUNCIONARIO 
				(CD_MATRICULA, SQ_CONTRATO, IN_SITUACAO_FUNCIONAL)
			VALUES
				(@CDMATRICULA, @SQCONTRATO, @SITUACAO); 
		END
		ELSE
		BEGIN
			UPDATE TCMG_FUNCIONARIO SET
				IN_SITUACAO_FUNCIONAL = @SITUACAO
			WHERE CD_MATRICULA = @CDMATRICULA
			  AND SQ_CONTRATO = @SQCONTRATO;
		END;

		FETCH NEXT FROM @curFuncionario
		INTO @CdMatricula, @SqContrato, @Situacao, @ID;
	END

	CLOSE @curFuncionario;
	DEALLOCATE @curFuncionario
", 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
