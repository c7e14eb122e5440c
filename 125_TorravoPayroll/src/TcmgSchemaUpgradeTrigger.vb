' Brings the company database schema up to the layout the TCMG tables need, and holds two helpers
' that strip indexes and constraints from a table. AtualizaVersao walks a fixed list of blocks in
' order. Each block runs only when AuditaBaseDados returns False for its name, and it issues DDL
' through supCreateRecordset using the shared glbSQL string. On the first failing statement,
' subTrataErro writes that statement and the current Err details to locFile and the method
' returns, so later blocks are not attempted and earlier steps are not undone. RemovePKTabela and
' RemovePKTabelaDB read the SQL Server catalog for one table and drop what it lists, returning
' True only when the listing, every constraint drop and the loop complete without an exception.
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Implements clsTriggerTCE_DB, so callers reach the upgrade through that interface's
''' AtualizaVersao.
''' </summary>
Friend Class TcmgSchemaUpgradeTrigger
	Implements clsTriggerTCE_DB

	''' <summary>
	''' Block order follows the references between tables. TCMG_COMPETENCIA comes before the three
	''' verba tables and TCMG_BAIXA_LOGICA. TCMG_RESPONSAVEL, TCMG_ORGAO and the EMPRESA primary key
	''' come before TCMG_BAIXA_LOGICA. TCMG_LAYOUT and TCMG_BAIXA_LOGICA come before
	''' TCMG_BAIXA_LOGICA_DADOS. Moving a block ahead of a table it references makes its FOREIGN KEY
	''' statement fail and stops the run.
	''' </summary>
	Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

		' glbSQL must still hold the statement that failed when subTrataErro runs, since that is
		' what it logs; nothing may reassign it between the supCreateRecordset call and the
		' handler.
		If Not AuditaBaseDados("GP", "TCMG_COMPETENCIA", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_COMPETENCIA("
			' ID is an IDENTITY(1,1) column, so on a new table the first row gets 1 and the next
			' 2; the FK_TCMG_COMPETENCIA columns of the child tables point at these values.
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  DT_COMPETENCIA DATETIME NOT NULL,"
			glbSQL = glbSQL & "  VL_TETOREMUNERATORIO MONEY NOT NULL,"
			glbSQL = glbSQL & "  DS_JUSTIFICATIVA VARCHAR(100) NOT NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_COMPETENCIA PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
			glbSQL = glbSQL & " )  "
			' A False return is the only failure signal checked; on it the statement is logged and
			' the method stops, so no later table is created in this run.
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		If Not AuditaBaseDados("GP", "TCMG_VERBA_REMUNERACAO", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_VERBA_REMUNERACAO("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  FK_TCMG_COMPETENCIA BIGINT NOT NULL,"
			glbSQL = glbSQL & "  CD_VERBA SMALLINT NOT NULL,"
			glbSQL = glbSQL & "  CD_TIPOREMUNERACAOTCE SMALLINT NOT NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_VERBA_REMUNERACAO PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
			glbSQL = glbSQL & " )  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
			' The foreign key is added by a separate ALTER after the CREATE, which needs
			' TCMG_COMPETENCIA to exist already; WITH CHECK validates existing rows, and a freshly
			' created table has none.
			glbSQL = "ALTER TABLE TCMG_VERBA_REMUNERACAO WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_VERBA_REMUNERACAO FOREIGN KEY(FK_TCMG_COMPETENCIA)"
			glbSQL = glbSQL & " References TCMG_COMPETENCIA(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			' CHECK CONSTRAINT enables the key, so SQL Server enforces it on later inserts and
			' updates into this table.
			glbSQL = "ALTER TABLE TCMG_VERBA_REMUNERACAO CHECK CONSTRAINT FK_TCMG_VERBA_REMUNERACAO"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		If Not AuditaBaseDados("GP", "TCMG_VERBA_DESCONTO", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_VERBA_DESCONTO("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  FK_TCMG_COMPETENCIA bigint NOT NULL,"
			glbSQL = glbSQL & "  CD_VERBA SMALLINT NOT NULL"
			' The comma leading this line is what separates CD_TIPODESCONTOTCE from the CD_VERBA
			' definition above, since the previous line ends without one.
			glbSQL = glbSQL & ",  CD_TIPODESCONTOTCE SMALLINT NOT NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_VERBA_DESCONTO PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
			glbSQL = glbSQL & " )  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
			glbSQL = "ALTER TABLE TCMG_VERBA_DESCONTO WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_VERBA_DESCONTO FOREIGN KEY(FK_TCMG_COMPETENCIA)"
			glbSQL = glbSQL & " References TCMG_COMPETENCIA(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_VERBA_DESCONTO CHECK CONSTRAINT FK_TCMG_VERBA_DESCONTO"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' The constraint name carries a _0001 suffix, so any code that drops or checks this
		' foreign key by name must use that exact name.
		If Not AuditaBaseDados("GP", "TCMG_VERBA_DEDUCOES_TETO_REMUN", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_VERBA_DEDUCOES_TETO_REMUN("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  FK_TCMG_COMPETENCIA bigint NOT NULL,"
			glbSQL = glbSQL & "  CD_VERBA SMALLINT NOT NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_VERBA_DEDUCOES_TETO_REMUN PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
			glbSQL = glbSQL & " )  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
			glbSQL = "ALTER TABLE TCMG_VERBA_DEDUCOES_TETO_REMUN WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_VERBA_DEDUCOES_TETO_REMUN_0001 FOREIGN KEY(FK_TCMG_COMPETENCIA)"
			glbSQL = glbSQL & " References TCMG_COMPETENCIA(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_VERBA_DEDUCOES_TETO_REMUN CHECK CONSTRAINT FK_TCMG_VERBA_DEDUCOES_TETO_REMUN_0001"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' Holds CD_EMPRESA codes with no foreign key to EMPRESA, so the database does not check
		' these values against that table.
		If Not AuditaBaseDados("GP", "TCMG_EMPRESAS_AGRUPADAS", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_EMPRESAS_AGRUPADAS("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  CD_EMPRESA SMALLINT NOT NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_EMPRESAS_AGRUPADAS PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
			glbSQL = glbSQL & " )  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' Inside this block the sysobjects lookup decides the work. The key is added only when no
		' object of type PK named PK_EMPRESA_0001 exists, so running the block twice adds it once.
		If Not AuditaBaseDados("GP", "EMPRESAS", " ", " ", 0) Then
			glbSQL = "SELECT * FROM sysobjects WHERE xtype = 'PK' AND name = 'PK_EMPRESA_0001'"
			If supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				If glbSnapShot.EOF Then
					' A primary key column must be NOT NULL in SQL Server, so CdEmpresa is altered
					' first; this ALTER itself fails if existing rows hold NULL there. The key is
					' what later lets FK_TCMG_BAIXA_LOGICA_0003 and
					' FK_TCMG_BAIXA_LOGICA_DADOS_0003 reference EMPRESA(cdEmpresa), because a
					' foreign key must point at a primary key or unique constraint.
					glbSQL = "ALTER TABLE EMPRESA ALTER COLUMN CdEmpresa SMALLINT NOT NULL"
					If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						subTrataErro()
						Exit Sub
					End If

					glbSQL = "ALTER TABLE EMPRESA ADD CONSTRAINT PK_EMPRESA_0001 PRIMARY KEY (CdEmpresa)"
					If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						subTrataErro()
						Exit Sub
					End If
				End If
			Else
				' When the lookup itself fails, glbSQL still holds the SELECT, so that is what
				' gets logged.
				subTrataErro()
				Exit Sub
			End If
		End If

		If Not AuditaBaseDados("GP", "TCMG_LAYOUT", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_LAYOUT("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  NM_LAYOUT VARCHAR(50) NOT NULL,"
			glbSQL = glbSQL & "  DS_LAYOUT VARCHAR(100) NOT NULL,"
			' DS_VERSAO_LAYOUT is NCHAR(20), so the ten-character version text inserted below is
			' stored right-padded with spaces to 20 characters.
			glbSQL = glbSQL & "  DS_VERSAO_LAYOUT NCHAR(20) NOT NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_LAYOUT_0001 PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
			glbSQL = glbSQL & " )  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			' Seed rows are inserted only in the block that creates the table, so when the block
			' is skipped nothing is inserted. On a newly created table the IDENTITY gives IDE ID
			' 1, PESSOA 2, TEREM 3, FLPGO 4, RESPINF 5 and CONSID 6, and
			' TCMG_BAIXA_LOGICA_DADOS.ID_LAYOUT refers to these IDs. If an insert fails midway,
			' the rows before it stay.
			glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('IDE','Identificação da Remessa', '2016001001')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('PESSOA','Pessoas Físicas', '2016001001')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('TEREM','Teto Remuneratório', '2016001001')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('FLPGO','Folha de Pagamento do Órgão', '2016001001')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('RESPINF','Responsável Pelo Envio das Informações', '2016001001')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "INSERT INTO TCMG_LAYOUT (NM_LAYOUT, DS_LAYOUT, DS_VERSAO_LAYOUT) values ('CONSID','Considerações', '2016001001')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' Both DT_INICIO_VIGENCIA and DT_FINAL_VIGENCIA are NOT NULL, so every row must carry an
		' explicit end date as well as a start date.
		If Not AuditaBaseDados("GP", "TCMG_RESPONSAVEL", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_RESPONSAVEL("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  ID_PESSOA_RESPONSAVEL FLOAT NOT NULL,"
			glbSQL = glbSQL & "  DT_INICIO_VIGENCIA DATETIME NOT NULL,"
			glbSQL = glbSQL & "  DT_FINAL_VIGENCIA DATETIME NOT NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMGRESPONSAVEL_0001 PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & " ("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
			glbSQL = glbSQL & " )  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' This table is created without a key, and the primary key is added by the next ALTER
		' TABLE; until that succeeds the table exists without one.
		If Not AuditaBaseDados("GP", "TCMG_ORGAO", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_ORGAO("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  CD_ORGAO_TCMG SMALLINT NOT NULL,"
			glbSQL = glbSQL & "  CD_MUNICIPIO_TCMG INT NOT NULL,"
			glbSQL = glbSQL & "  TP_ORGAO SMALLINT NOT NULL )"
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_ORGAO  "
			glbSQL = glbSQL & "     ADD CONSTRAINT PK_TCMG_ORGAO PRIMARY KEY CLUSTERED (  "
			glbSQL = glbSQL & " ID ) "
			glbSQL = glbSQL & " WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			' LOCK_ESCALATION = TABLE makes SQL Server escalate row or page locks on this table to
			' a whole-table lock.
			glbSQL = "ALTER TABLE TCMG_ORGAO SET (LOCK_ESCALATION = TABLE)  "
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			' The unique pair rejects a second row with, for example, CD_ORGAO_TCMG 2 and
			' CD_MUNICIPIO_TCMG 3100, while 2 with 3101 is accepted.
			glbSQL = "ALTER TABLE TCMG_ORGAO ADD CONSTRAINT AK_TCMG_ORGA_0001 UNIQUE (CD_ORGAO_TCMG, CD_MUNICIPIO_TCMG)"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' CD_EMPRESA_AGRUPADORA is the only nullable column. A NULL there is not checked by the
		' EMPRESA foreign key, since SQL Server applies foreign-key checks only to non-NULL
		' values.
		If Not AuditaBaseDados("GP", "TCMG_BAIXA_LOGICA", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_BAIXA_LOGICA("
			glbSQL = glbSQL & "  ID bigint IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  ID_RESPONSAVEL BIGINT NOT NULL,"
			glbSQL = glbSQL & "  ID_ORGAO BIGINT NOT NULL,"
			glbSQL = glbSQL & "  CD_EMPRESA_AGRUPADORA SMALLINT NULL,"
			glbSQL = glbSQL & "  ID_COMPETENCIA BIGINT NOT NULL,"
			glbSQL = glbSQL & "  IN_ENVIADO SMALLINT NOT NULL,"
			glbSQL = glbSQL & "  DT_GERADO DATETIME NOT NULL,"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_BAIXA_LOGICA_0001 PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] )"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			' Four foreign keys follow, each added and then enabled by its own pair of statements.
			' They need TCMG_RESPONSAVEL, TCMG_ORGAO, the EMPRESA primary key and
			' TCMG_COMPETENCIA, all set up by earlier blocks.
			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_BAIXA_LOGICA_0001 FOREIGN KEY(ID_RESPONSAVEL)"
			glbSQL = glbSQL & " References TCMG_RESPONSAVEL(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA CHECK CONSTRAINT FK_TCMG_BAIXA_LOGICA_0001"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_BAIXA_LOGICA_0002 FOREIGN KEY(ID_ORGAO)"
			glbSQL = glbSQL & " References TCMG_ORGAO(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA CHECK CONSTRAINT FK_TCMG_BAIXA_LOGICA_0002"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_BAIXA_LOGICA_0003 FOREIGN KEY(CD_EMPRESA_AGRUPADORA)"
			glbSQL = glbSQL & " References EMPRESA(cdEmpresa) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA CHECK CONSTRAINT FK_TCMG_BAIXA_LOGICA_0003"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_BAIXA_LOGICA_0004 FOREIGN KEY(ID_COMPETENCIA)"
			glbSQL = glbSQL & " References TCMG_COMPETENCIA(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA CHECK CONSTRAINT FK_TCMG_BAIXA_LOGICA_0004"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' DS_CONTEUDO is VARCHAR(max), and TEXTIMAGE_ON [PRIMARY] places that large-value data in
		' the PRIMARY filegroup with the rest of the table.
		If Not AuditaBaseDados("GP", "TCMG_BAIXA_LOGICA_DADOS", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_BAIXA_LOGICA_DADOS("
			glbSQL = glbSQL & "  ID bigint  IDENTITY(1,1) NOT NULL,"
			glbSQL = glbSQL & "  ID_LAYOUT bigint  NOT NULL,"
			glbSQL = glbSQL & "  ID_BAIXA_LOGICA BIGINT NOT NULL,"
			glbSQL = glbSQL & "  CD_EMPRESA SMALLINT NOT NULL,"
			glbSQL = glbSQL & "  DS_CHAVE VARCHAR(50) NOT NULL,"
			glbSQL = glbSQL & "  DS_CONTEUDO VARCHAR(max) NOT NULL,"
			glbSQL = glbSQL & "  DS_HASH VARCHAR(40) NOT NULL, "
			glbSQL = glbSQL & "  TP_REGISTRO SMALLINT NULL,"
			glbSQL = glbSQL & " CONSTRAINT PK_TCMG_BAIXA_LOGICA_DADOS_0001 PRIMARY KEY CLUSTERED "
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "  ID ASC"
			glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
			glbSQL = glbSQL & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA_DADOS WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_BAIXA_LOGICA_DADOS_0001 FOREIGN KEY(ID_LAYOUT)"
			glbSQL = glbSQL & " References TCMG_LAYOUT(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA_DADOS CHECK CONSTRAINT FK_TCMG_BAIXA_LOGICA_DADOS_0001"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA_DADOS WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_BAIXA_LOGICA_DADOS_0002 FOREIGN KEY(ID_BAIXA_LOGICA)"
			glbSQL = glbSQL & " References TCMG_BAIXA_LOGICA(ID) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA_DADOS CHECK CONSTRAINT FK_TCMG_BAIXA_LOGICA_DADOS_0002"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA_DADOS WITH CHECK ADD  "
			glbSQL = glbSQL & " CONSTRAINT FK_TCMG_BAIXA_LOGICA_DADOS_0003 FOREIGN KEY(CD_EMPRESA)"
			glbSQL = glbSQL & " References EMPRESA(CDEMPRESA) "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA_DADOS CHECK CONSTRAINT FK_TCMG_BAIXA_LOGICA_DADOS_0003"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			' TP_REGISTRO is nullable, and SQL Server treats NULLs as equal in a UNIQUE
			' constraint. So for one ID_BAIXA_LOGICA only a single row with TP_REGISTRO NULL may
			' use a given DS_CHAVE, while rows with TP_REGISTRO 1 and 2 may share it.
			glbSQL = "ALTER TABLE TCMG_BAIXA_LOGICA_DADOS ADD CONSTRAINT UX_TCMG_BAIXA_LOGICA_DADOS UNIQUE (ID_BAIXA_LOGICA, TP_REGISTRO, DS_CHAVE)"
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If
		End If

		' This table has no IDENTITY column; the primary key is CD_CARGO_GP itself, so the
		' inserting code must supply a distinct value for each row.
		If Not AuditaBaseDados("GP", "TCMG_CARGO_GP", " ", " ", 0) Then
			glbSQL = " CREATE TABLE TCMG_CARGO_GP("
			glbSQL = glbSQL & "  CD_CARGO_GP SMALLINT NOT NULL,"
			glbSQL = glbSQL & "  CD_SIGLA_TCMG INT NOT NULL,"
			glbSQL = glbSQL & "  DS_SIGLA_TCMG VARCHAR(150) NOT NULL,"
			glbSQL = glbSQL & "  TP_REQ_TCMG SMALLINT NOT NULL )"
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			glbSQL = "ALTER TABLE TCMG_CARGO_GP  "
			glbSQL = glbSQL & "     ADD CONSTRAINT PK_TCMG_CARGO_GP PRIMARY KEY CLUSTERED (  "
			glbSQL = glbSQL & " CD_CARGO_GP ) "
			glbSQL = glbSQL & " WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]  "
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
				Exit Sub
			End If

			' This is the last step, so on failure it only logs, and the method ends either way.
			glbSQL = "ALTER TABLE TCMG_CARGO_GP SET (LOCK_ESCALATION = TABLE)  "
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				subTrataErro()
			End If
		End If
	End Sub

	''' <summary>
	''' Writes the statement held in glbSQL, then "Erro: " with Err.Number and ErrorToString(). The
	''' output reflects whatever the Err object holds when this runs.
	''' </summary>
	Private Sub subTrataErro()
		VB6FileMethods.FilePrintLine6(locFile, glbSQL)
		VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
	End Sub

	''' <summary>
	''' Drops each index, statistics object and constraint that the catalog query lists for
	''' parnmTabela on the company connection. It returns False if the query fails, a constraint
	''' drop fails or an exception is caught, and True otherwise.
	''' </summary>
	Private Function RemovePKTabela(parnmTabela As String) As Boolean

		Dim rdoTabela As DAORecordset = Nothing
		Dim procReg As Boolean
		Dim sql As String = ""

		procReg = False

		Try

			sql = ""
			sql = sql & "SELECT"
			' The CASE labels each index name. It is CONSTRAINT when sysobjects has a PK, FK or U
			' object of that name whose parent is the table; otherwise STATISTICS when either
			' status bit in the mask is set; otherwise INDEX. The label decides which DROP the
			' loop issues.
			sql = sql & "   CASE"
			sql = sql & "     WHEN EXISTS (SELECT"
			sql = sql & "                    '*'"
			sql = sql & "                  FROM"
			sql = sql & "                     Sysobjects AS Sysobjects "
			sql = sql & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
			' Replace doubles single quotes, so a name like O'X is written as 'O''X' inside the
			' Object_Id literal.
			sql = sql & "                     AND Sysobjects.Parent_obj =  Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
			sql = sql & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
			sql = sql & "       THEN 'CONSTRAINT'"
			sql = sql & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
			sql = sql & "       THEN 'STATISTICS'"
			sql = sql & "     ELSE 'INDEX'"
			sql = sql & "   END             AS TYPE,"
			sql = sql & "   Sysindexes.Name AS Name"
			sql = sql & " FROM"
			sql = sql & "   Sysindexes AS Sysindexes,"
			sql = sql & "   Sysindexkeys AS Sysindexkeys"
			sql = sql & " WHERE  Sysindexes.Id = Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
			' Only sysindexes rows with Indid strictly between 0 and 255 are listed, so Indid 1 or
			' 2 is kept and 0 or 255 is not.
			sql = sql & "    AND Sysindexes.Indid > 0"
			sql = sql & "    AND Sysindexes.Indid < 255"
			' Sysindexkeys is joined on Id alone, giving one row per index and key-row pair for
			' the table; the GROUP BY on Id, Name and Status folds these back to a single row per
			' index name.
			sql = sql & "    AND Sysindexes.Id = Sysindexkeys.Id"
			sql = sql & " GROUP  BY"
			sql = sql & "   Sysindexes.Id,"
			sql = sql & "   Sysindexes.Name,"
			sql = sql & "   Sysindexes.Status"
			' The second SELECT adds the table's foreign keys. GROUP BY Constid gives one row per
			' key even when it spans several columns, and UNION removes a row identical to one
			' from the first part.
			sql = sql & " UNION"
			sql = sql & " SELECT"
			sql = sql & "   'CONSTRAINT',"
			sql = sql & "   Object_Name(Sysconstraints.Constid)"
			sql = sql & " FROM"
			sql = sql & "   Sysconstraints AS Sysconstraints,"
			sql = sql & "   Sysforeignkeys AS Sysforeignkeys"
			sql = sql & " WHERE  Sysconstraints.Id = Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
			sql = sql & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
			sql = sql & " GROUP  BY Sysconstraints.Constid "
			If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rdoTabela) Then
				VB6FileMethods.FilePrintLine6(locFile, sql)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				Exit Function
			End If
			' MoveFirst is called only when there is a row, so an empty listing skips the loop and
			' still returns True.
			If rdoTabela.EOF Then
			Else
				Call rdoTabela.MoveFirst()
			End If
			While Not rdoTabela.EOF
				sql = ""
				' Rows arrive in no set order. A constraint drop that SQL Server refuses at that
				' point closes the recordset and returns False, leaving the remaining rows
				' unprocessed.
				Select Case rdoTabela("Type").Value
					Case "CONSTRAINT"
						sql = "ALTER TABLE " & UCase(parnmTabela) & " DROP CONSTRAINT " & UCase(rdoTabela!Name.Value)
						If sql = "" Then
						Else
							If Not supCreateRecordset(sql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
								rdoTabela.Close()
								Exit Function
							End If
						End If
					' DROP INDEX and DROP STATISTICS are both tried for the same name, and their
					' results are ignored. Whichever one does not apply fails quietly, the loop
					' carries on, and neither affects the return value.
					Case "INDEX", "STATISTICS"
						sql = " DROP INDEX dbo." & UCase(parnmTabela) & "." & UCase(rdoTabela!Name.Value)
						If supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						Else
						End If
						sql = " DROP STATISTICS dbo." & UCase(parnmTabela) & "." & UCase(rdoTabela!Name.Value)
						If supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						Else
						End If
				End Select
				rdoTabela.MoveNext()
			End While
			rdoTabela.Close()
			procReg = True

		Catch ex As Exception

			' Any exception shows the translated Err text through supSMsgBox and leaves procReg
			' False, so the function returns False.
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

		End Try

		RemovePKTabela = procReg

	End Function

	''' <summary>
	''' Does the same work as RemovePKTabela for a table in the database named by parnmBanco.
	''' Statements go through glbDataBaseODBC with Nothing passed in place of the DAO database.
	''' </summary>
	Private Function RemovePKTabelaDB(ByVal parnmBanco As String, ByVal parnmTabela As String) As Boolean

		Dim rdoTabela As DAORecordset = Nothing
		Dim procReg As Boolean
		Dim sql As String = ""
		Dim nomeBanco As String = ""

		procReg = False

		Try

			'Pega o nome do Banco
			nomeBanco = glbDataBaseODBC.Connect
			' Keeps the text after "DATABASE=" up to the next semicolon, so
			' "DSN=x;DATABASE=Folha;UID=u" yields "Folha". If "DATABASE=" is absent, InStr returns
			' 0 and Mid starts at character 9 of the whole string.
			nomeBanco = Mid(nomeBanco, InStr(nomeBanco, "DATABASE=") + 9)
			If InStr(nomeBanco, ";") > 0 Then
				nomeBanco = Mid(nomeBanco, 1, InStr(nomeBanco, ";") - 1)
			End If

			sql = ""
			sql = sql & "SELECT"
			sql = sql & "   CASE"
			sql = sql & "     WHEN EXISTS (SELECT"
			sql = sql & "                    '*'"
			sql = sql & "                  FROM"
			' The catalog views are qualified with parnmBanco.dbo, so they are read from that
			' database rather than the connection's current one.
			sql = sql & "                     " & parnmBanco & ".dbo.Sysobjects AS Sysobjects "
			sql = sql & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
			sql = sql & "                     AND Sysobjects.Parent_obj =  Object_Id('" & Replace(parnmBanco, "'", "''") & ".dbo." & Replace(parnmTabela, "'", "''") & " ')"
			sql = sql & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
			sql = sql & "       THEN 'CONSTRAINT'"
			sql = sql & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
			sql = sql & "       THEN 'STATISTICS'"
			sql = sql & "     ELSE 'INDEX'"
			sql = sql & "   END             AS TYPE,"
			sql = sql & "   Sysindexes.Name AS Name"
			sql = sql & " FROM"
			sql = sql & "   " & parnmBanco & ".dbo.Sysindexes AS Sysindexes,"
			sql = sql & "   " & parnmBanco & ".dbo.Sysindexkeys AS Sysindexkeys"
			sql = sql & " WHERE  Sysindexes.Id = Object_Id('" & Replace(parnmBanco, "'", "''") & ".dbo." & Replace(parnmTabela, "'", "''") & " ')"
			sql = sql & "    AND Sysindexes.Indid > 0"
			sql = sql & "    AND Sysindexes.Indid < 255"
			sql = sql & "    AND Sysindexes.Id = Sysindexkeys.Id"
			' Unlike RemovePKTabela, rows are also matched on Indid, so each index joins only its
			' own key rows before the GROUP BY.
			sql = sql & "    AND Sysindexes.Indid = Sysindexkeys.Indid"
			sql = sql & " GROUP  BY"
			sql = sql & "   Sysindexes.Id,"
			sql = sql & "   Sysindexes.Name,"
			sql = sql & "   Sysindexes.Status"
			sql = sql & " UNION"
			sql = sql & " SELECT"
			sql = sql & "   'CONSTRAINT',"
			sql = sql & "   Object_Name(Sysconstraints.Constid)"
			sql = sql & " FROM"
			sql = sql & "   " & parnmBanco & ".dbo.Sysconstraints AS Sysconstraints,"
			sql = sql & "   " & parnmBanco & ".dbo.Sysforeignkeys AS Sysforeignkeys"
			sql = sql & " WHERE  Sysconstraints.Id = Object_Id('" & Replace(parnmBanco, "'", "''") & ".dbo." & Replace(parnmTabela, "'", "''") & " ')"
			sql = sql & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
			sql = sql & " GROUP  BY Sysconstraints.Constid "
			If Not supCreateRecordset(sql, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rdoTabela) Then
				VB6FileMethods.FilePrintLine6(locFile, sql)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				' A failed listing also sets the shared glbRelatorioCancelado flag before
				' returning False.
				glbRelatorioCancelado = True
				Exit Function
			End If
			Call rdoTabela.MoveFirst()
			While Not rdoTabela.EOF
				sql = ""
				Select Case rdoTabela("Type").Value
					Case "CONSTRAINT"
						' Constraints are dropped through a three-part table name, so no database
						' switch is needed for them.
						sql = "ALTER TABLE " & parnmBanco & ".dbo." & UCase(parnmTabela) & " DROP CONSTRAINT " & UCase(rdoTabela!Name.Value)
						If sql = "" Then
						Else
							If Not supCreateRecordset(sql, 512, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
								rdoTabela.Close()
								Exit Function
							End If
						End If
					Case "INDEX", "STATISTICS"
						' This dbo.table.index form of DROP INDEX carries no database part, so USE
						' parnmBanco is sent in the same batch to run it in the target database.
						sql = "USE " & parnmBanco & " DROP INDEX dbo." & UCase(parnmTabela) & "."
						sql = sql & UCase(rdoTabela!Name.Value)
						If supCreateRecordset(sql, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						Else
						End If
						sql = "USE " & parnmBanco & " DROP STATISTICS dbo." & UCase(parnmTabela) & "."
						sql = sql & UCase(rdoTabela!Name.Value)
						If supCreateRecordset(sql, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						Else
						End If
						' USE changes the connection's current database for later statements, so
						' after each index and statistics attempt the connection is switched back
						' to nomeBanco, the database read from the connection string.
						sql = "USE " & nomeBanco
						If supCreateRecordset(sql, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						Else
						End If
				End Select
				rdoTabela.MoveNext()
			End While
			rdoTabela.Close()
			procReg = True

		Catch ex As Exception

			' Exceptions are reported as in RemovePKTabela, and the function returns False.
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

		End Try

		RemovePKTabelaDB = procReg

	End Function

End Class
