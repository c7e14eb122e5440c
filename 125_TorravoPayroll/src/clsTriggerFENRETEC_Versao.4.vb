' Creates, in the SQL Server company database reached through global connection objects, a set of
' lookup and code-mapping tables, and seeds one of them. Each creator creates its table only when
' AuditaBaseDados reports it missing. Each creator writes its statements into the shared glbSQL
' and runs them through funExecutaSQLEx. Most send a CREATE TABLE and then a separate ALTER TABLE
' that adds a clustered primary key. CriaTabelasParte2 runs a fixed sequence of creators and then
' calls CarregaTabelas. VerificarIntegridadeVerbasTCE deletes DORVOLIXVerbas rows whose code has
' no description in the Verba lookup.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerFENRETEC_Versao
	Implements clsTriggerTCE_DB

	''' <summary>
	''' Every creator here checks for its table first, so running this sequence again on a database
	''' that already has the tables sends no DDL for them. The TC mapping tables come right after
	''' their base tables, for example EstadoCivil and then EstadoCivilTC. No foreign keys are
	''' declared, though, so the database does not enforce that order.
	''' </summary>
	Private Sub CriaTabelasParte2()

		CriarTabelaDORVOLIXNaturezaTextoJuridico()


		CriarTabelaDORVOLIXLicenca()

		CriarTabelaDORVOLIXTipoAposentadoria()

		CriarTabelaDORVOLIXTipoAposentadoriaTC()

		CriarTabelaDORVOLIXEstadoCivil()

		CriarTabelaDORVOLIXEstadoCivilTC()

		CriarTabelaDORVOLIXMotivoDesligamento()

		CriarTabelaDORVOLIXTipoDesligamento()

		CriarTabelaDORVOLIXMotivoDesligamentoTC()

		CriarTabelaTCPSCCadastro()

		' Runs right after the DORVOLIXCadastro step, so that table exists by now, whether it was
		' created in this run or earlier.
		CriarNovoscamposDORVOLIXCadastro()

		CriarTabelaDORVOLIXOrigemTempoServico()
		CriarTabelaDORVOLIXOrigemTempoServicoTC()
		CriarTabeleDORVOLIXVerbas()

		CriarTabelaDORVOLIXMeioComunicacao()
		CriarTabelaDORVOLIXTipoPublicacao()
		CriarTabelaDORVOLIXCausaInvalidez()
		CriarTabelaDORVOLIXVerbas()
		CriarTabelaDORVOLIXResponsavel()

		CriarTabelaDORVOLIXEsfera()

		CriarTabelaDORVOLIXTipoDependencia()

		CriarTabelaDORVOLIXRelacaoTipo()

		CriarTabelaDORVOLIXCargosAlterados()

		CriarTabelaTCSCTIPOFOLHA()

		' CarregaTabelas runs only after every creator above has returned, so it sees whatever
		' tables they created in this run.
		CarregaTabelas()

	End Sub


	''' <summary>
	''' Creates DORVOLIXTipoFolha and seeds its rows. Both happen only when the table is missing, so an
	''' existing table never receives new or changed seed rows.
	''' </summary>
	Private Sub CriarTabelaTCSCTIPOFOLHA()

		Dim Retorno As Integer
		' AuditaBaseDados returns an Integer, not a Boolean.
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoFolha", "", " ", 0)

		' Comparing the Integer with False means the table is treated as missing only when the
		' check returns zero; any nonzero value skips both the creation and the seeding.
		If Retorno = False Then

			' Unlike the other creators, this one declares the primary key inside the CREATE
			' statement, so a single statement builds the whole table.
			glbSQL = "CREATE TABLE [dbo].[DORVOLIXTipoFolha](" & vbNewLine & _
					"        [TipoFolha] [smallint] NOT NULL," & vbNewLine & _
					"        [descricao] [varchar](50) NULL," & vbNewLine & _
					vbTab & vbTab & "[TipoCalculoGP] Integer," & vbNewLine & _
					"        [SituacaoFuncional] integer" & vbNewLine & _
					"        CONSTRAINT PK_DORVOLIXTipoFolha PRIMARY KEY (TipoFolha)) "

			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			' The seed codes follow a pattern. The tens digit follows SituacaoFuncional (1 for
			' codes 1–5, 2 for 11–14, 3 for 21–24). The units digit picks the payroll kind: 1 is
			' Normal (TipoCalculoGP 9), 2 is 13º (6) and 4 is Suplementar (10). For example, code
			' 22 is 13º for SituacaoFuncional 3 with TipoCalculoGP 6. Férias (3) and Recisão (1)
			' exist only under SituacaoFuncional 1.
			glbSQL = vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (1, 'Normal – Agente Público Ativo',9,1)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (2, '13º Terceiro – Agente Público Ativo',6,1)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (3, 'Férias – Agente Público Ativo',3,1)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (4, 'Folha Suplementar – Agente Público Ativo',10,1)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (5, 'Recisão – Agente Público Ativo',1,1)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (11, 'Normal - Inativo',9,2)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (12, '13º Terceiro - Inativo',6,2)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (14, 'Folha Suplementar - Inativo',10,2)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (21, 'Normal - Pensionista',9,3)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (22, '13º Terceiro - Pensionista',6,3)" & vbCrLf & vbCrLf & _
					vbTab & vbTab & "insert into [DORVOLIXTipoFolha]" & vbCrLf & _
					vbTab & vbTab & "(TipoFolha,descricao,TipoCalculoGP,SituacaoFuncional) values (24, 'Folha Suplementar - Pensionista',10,3)"
			' All eleven inserts go to the server as one batch in a single call, separated only by
			' line breaks. They run only in the same pass that created the table.
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

		End If

	End Sub
	''' <summary>
	''' Deletes each DORVOLIXVerbas row whose cdVerba has no description in the Verba lookup. Nothing
	''' happens when DORVOLIXVerbas does not exist.
	''' </summary>
	Private Sub VerificarIntegridadeVerbasTCE()
		' Table is opened only when DORVOLIXVerbas exists. Otherwise it stays unassigned until the
		' cleanup at FimProcedimento.
		Dim Table As DAORecordset
		Dim Retorno As Integer

		' Any runtime error, including one raised inside the loop, jumps to TrataErro and leaves
		' the method. Deletes already sent are not undone.
		On Error GoTo TrataErro

		' Unlike the creators, this check treats a nonzero result as "table present" and only then
		' reads from it.
		Retorno = AuditaBaseDados("GP", "DORVOLIXVerbas", " ", " ", 0)

		If Retorno Then
			' The query takes every row, with no filter, so each stored code is looked up one at a
			' time below.
			glbSQL = "SELECT cdVerba from DORVOLIXVerbas"

			funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, Table)

			While Table.EOF = False
				' The lookup result lands in the global glbItemSelect and is overwritten on each
				' row. Anything else that reads that global afterwards sees the last code's
				' description.
				glbItemSelect = BuscaDescricao("Verba", Table("cdVerba").Value, "cdVerba", "dsVerba", "")

				' Trim makes a description of only spaces count as missing, so such codes are
				' deleted too.
				If Trim(glbItemSelect) = "" Then
					glbSQL = "DELETE FROM DORVOLIXVerbas WHERE "
					' The code is concatenated without quotes, so it must render as a numeric
					' literal. The WHERE clause matches every row that has that code, not just the
					' current one.
					glbSQL = glbSQL & "CdVerba = " & Table("cdVerba").Value

					funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
				End If

				' The loop keeps advancing through the recordset opened before any deletes, so it
				' visits each code that was read at the start.
				Table.MoveNext()
			End While
		End If

FimProcedimento:

		' Table remains Nothing when DORVOLIXVerbas was not found, because no recordset was opened.
		' This guard keeps Close from running on it.
		If Table IsNot Nothing Then
			Table.Close()
		End If

		Exit Sub
TrataErro:
		Exit Sub
	End Sub

	''' <summary>
	''' Creates the table and then adds its key in a second statement, like the creators below. If
	''' the ALTER fails after the CREATE succeeds, later runs find the table present and skip both
	''' steps, leaving it without a key.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTipoTextoJuridico()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoTextoJuridico", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXTipoTextoJuridico ("
			glbSQL = glbSQL & "cdTpTextoJuridico SMALLINT NOT NULL,"
			glbSQL = glbSQL & "DsTpTextoJuridico VARCHAR(50))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			' The key is added right after creation, while the table is still empty, so no
			' existing rows can conflict with it.
			glbSQL = "ALTER TABLE DORVOLIXTipoTextoJuridico WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoTextoJuridico PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTpTextoJuridico)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub

	''' <summary>
	''' The key spans both columns, so one text type can link to several legal-document types and
	''' the reverse. Each pair can be stored only once.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTxtJurDoctoLegal()

		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTxtJurDoctoLegal", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXTxtJurDoctoLegal ("
			glbSQL = glbSQL & "cdTpTextoJuridico SMALLINT NOT NULL,"
			glbSQL = glbSQL & "CdTipoDocumentoLegal SMALLINT NOT NULL)"

			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXTxtJurDoctoLegal WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTxtJurDoctoLegal PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTpTextoJuridico,CdTipoDocumentoLegal)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If

	End Sub

	''' <summary>
	''' A plain code/description lookup: cdTpCargo is the sole key and the description allows up to
	''' 50 characters.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTpCargo()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTpCargo", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXTpCargo ("
			glbSQL = glbSQL & "cdTpCargo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "dsTpCargo VARCHAR(50))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXTpCargo WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTpCargo PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTpCargo)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub

	''' <summary>
	''' Because both columns form the key, one cargo type can map to several TC codes. For example,
	''' cdTpCargo 3 could map to both 1 and 2; only an exact repeat of a pair is rejected.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTipoCargoTC()

		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoCargoTC", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXTipoCargoTC ("
			glbSQL = glbSQL & "cdTpCargo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdTpCargoTC SMALLINT NOT NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXTipoCargoTC WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoCargoTC PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTpCargo,cdTpCargoTC)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If

	End Sub

	''' <summary>
	''' Same lookup shape as the cargo-type table, but the description allows 70 characters.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXAtualizacaoCargo()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXAtualizacaoCargo", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXAtualizacaoCargo ("
			glbSQL = glbSQL & "cdAtualizacaoCargo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "DsAtualizacaoCargo VARCHAR(70))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXAtualizacaoCargo WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXAtualizacaoCargo PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdAtualizacaoCargo)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' The pairing table reuses the column name cdAtualizacaoCargo from the update lookup above.
	''' Its two-column key allows many personnel acts per update code.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXAtualizacaoAtoPessoal()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXAtualizacaoAtoPessoal", "", " ", 0)

		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXAtualizacaoAtoPessoal ("
			glbSQL = glbSQL & "cdAtualizacaoCargo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "CdAtoPessoal SMALLINT NOT NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXAtualizacaoAtoPessoal WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXAtualizacaoAtoPessoal PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdAtualizacaoCargo,CdAtoPessoal)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub

	''' <summary>
	''' Lookup of TpQuadro codes, keyed only on the code.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTipoQuadro()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoQuadro", "", " ", 0)

		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXTipoQuadro ("
			glbSQL = glbSQL & "TpQuadro SMALLINT NOT NULL,"
			glbSQL = glbSQL & "dsQuadro VARCHAR(50))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXTipoQuadro WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoQuadro PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(TpQuadro)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' The key is cdCargo alone, so each cargo holds exactly one tpQuadro and one CdEscala, and
	''' neither may be NULL.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXCargos()

		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXCargos", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXCargos ("
			glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "tpQuadro SMALLINT NOT NULL,"
			glbSQL = glbSQL & "CdEscala SMALLINT NOT NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXCargos WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXCargos PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdCargo)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub


	''' <summary>
	''' Lookup of nature types for legal texts, with descriptions of up to 65 characters.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTipoNaturezaTextoJuridico()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoNaturezaTextoJuridico", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXTipoNaturezaTextoJuridico ("
			glbSQL = glbSQL & "cdTipoNaturezaTextoJuridico SMALLINT NOT NULL,"
			glbSQL = glbSQL & "DsTipoNaturezaTextoJuridico VARCHAR(65))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)


			glbSQL = "ALTER TABLE DORVOLIXTipoNaturezaTextoJuridico WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoNaturezaTextoJuridico PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipoNaturezaTextoJuridico)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' Pairs a legal-document nature with a text nature type. The two-column key allows
	''' many-to-many links without duplicate pairs.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXNaturezaTextoJuridico()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXNaturezaTextoJuridico", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXNaturezaTextoJuridico ("
			glbSQL = glbSQL & "cdNaturezaDocumentoLegal SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdTipoNaturezaTextoJuridico SMALLINT NOT NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)


			glbSQL = "ALTER TABLE DORVOLIXNaturezaTextoJuridico WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXNaturezaTextoJuridico PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdNaturezaDocumentoLegal,cdTipoNaturezaTextoJuridico)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)
		End If
	End Sub
	''' <summary>
	''' Unlike the other mapping tables, the key here is cdAfastamento alone. Each absence code maps
	''' to exactly one cdLicenca, and inserting code 5 a second time fails even with a different
	''' license.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXLicenca()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXLicenca", "", " ", 0)

		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXLicenca ("
			glbSQL = glbSQL & "cdAfastamento SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdLicenca SMALLINT NOT NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXLicenca WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXLicenca PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdAfastamento)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' Lookup of retirement types with descriptions of up to 100 characters, the widest among these
	''' lookups.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTipoAposentadoria()

		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoAposentadoria", "", " ", 0)

		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXTipoAposentadoria ("
			glbSQL = glbSQL & "cdTipoAposentadoria SMALLINT Not NULL,"
			glbSQL = glbSQL & "dsTipoAposentadoria VARCHAR(100))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXTipoAposentadoria WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoAposentadoria PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipoAposentadoria)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' Both columns form the key, so one retirement type may map to several TC codes.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTipoAposentadoriaTC()

		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoAposentadoriaTC", "", " ", 0)

		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXTipoAposentadoriaTC ("
			glbSQL = glbSQL & "cdTipoAposentadoria SMALLINT Not NULL,"
			glbSQL = glbSQL & "cdTipoAposentadoriaTC SMALLINT Not NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXTipoAposentadoriaTC WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoAposentadoriaTC PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipoAposentadoria,cdTipoAposentadoriaTC)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' Marital-status lookup keyed on cdEstadoCivil.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXEstadoCivil()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXEstadoCivil", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXEstadoCivil ("
			glbSQL = glbSQL & "cdEstadoCivil SMALLINT Not NULL,"
			glbSQL = glbSQL & "dsEstadoCivil VARCHAR(50))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXEstadoCivil WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXEstadoCivil PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdEstadoCivil)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' The two-column key lets one local marital status correspond to several TC codes.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXEstadoCivilTC()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXEstadoCivilTC", "", " ", 0)

		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXEstadoCivilTC ("
			glbSQL = glbSQL & "cdEstadoCivil SMALLINT Not NULL,"
			glbSQL = glbSQL & "cdEstadoCivilTC SMALLINT Not NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXEstadoCivilTC WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXEstadoCivilTC PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdEstadoCivil,cdEstadoCivilTC)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

		End If
	End Sub
	''' <summary>
	''' Dismissal-reason lookup keyed on cdMotivoDesligamento.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXMotivoDesligamento()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXMotivoDesligamento", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXMotivoDesligamento ("
			glbSQL = glbSQL & "cdMotivoDesligamento SMALLINT Not NULL,"
			glbSQL = glbSQL & "dsMotivoDesligamento VARCHAR(50))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXMotivoDesligamento WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXMotivoDesligamento PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdMotivoDesligamento)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			' The key step here passes 128 as the second argument, the same value as the CREATE.
			' The cargo and text-table creators pass 640 for their key step.
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
		End If

	End Sub
	''' <summary>
	''' Dismissal-type lookup keyed on cdTipoDesligamento, built the same way as the reason lookup
	''' just above.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXTipoDesligamento()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXTipoDesligamento", "", " ", 0)

		If Retorno = False Then

			glbSQL = "CREATE TABLE DORVOLIXTipoDesligamento ("
			glbSQL = glbSQL & "cdTipoDesligamento SMALLINT Not NULL,"
			glbSQL = glbSQL & "dsTipoDesligamento VARCHAR(50))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXTipoDesligamento WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoDesligamento PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipoDesligamento)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

		End If

	End Sub
	''' <summary>
	''' Combines a dismissal code with a reason, a type and the inMorte flag column, all four NOT
	''' NULL.
	''' </summary>
	Private Sub CriarTabelaDORVOLIXMotivoDesligamentoTC()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXMotivoDesligamentoTC", "", " ", 0)

		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXMotivoDesligamentoTC ("
			glbSQL = glbSQL & "cdDesligamento SMALLINT Not NULL,"
			glbSQL = glbSQL & "cdMotivoDesligamento SMALLINT Not NULL,"
			glbSQL = glbSQL & "cdTipoDesligamento SMALLINT Not NULL,"
			glbSQL = glbSQL & "inMorte SMALLINT Not NULL)"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXMotivoDesligamentoTC WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXMotivoDesligamentoTC PRIMARY KEY CLUSTERED"
			' The key covers all four columns, so the same cdDesligamento may appear in several
			' rows that differ in reason, type or inMorte. Only a row identical in all four is
			' rejected.
			glbSQL = glbSQL & "(cdDesligamento,cdMotivoDesligamento,cdTipoDesligamento,inMorte)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

		End If

	End Sub
	''' <summary>
	''' The existence check uses the name DORVOLIXCadastro, the same name as the table created below.
	''' </summary>
	Private Sub CriarTabelaTCPSCCadastro()
		Dim Retorno As Integer
		Retorno = AuditaBaseDados("GP", "DORVOLIXCadastro", "", " ", 0)


		If Retorno = False Then
			glbSQL = "CREATE TABLE DORVOLIXCadastro ("
			glbSQL = glbSQL & "cdMatricula int Not NULL ,"
			glbSQL = glbSQL & "sqContrato SMALLINT Not NULL ,"
			' CdPessoa is a nullable FLOAT outside the key, so it can be empty or repeated across
			' contracts.
			glbSQL = glbSQL & "CdPessoa FLOAT,"
			glbSQL = glbSQL & "NrCertidaoObito VARCHAR (16),"
			glbSQL = glbSQL & "dtFalecimento DATETIME,"
			glbSQL = glbSQL & "dsCausaMortis VARCHAR (255))"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

			glbSQL = "ALTER TABLE DORVOLIXCadastro WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXCadastro PRIMARY KEY CLUSTERED"
			' One row per registration and contract pair. For example, registration 100 with
			' contracts 1 and 2 gives two rows, but a second row for (100, 1) is rejected.
			glbSQL = glbSQL & "(cdMatricula, sqContrato)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

		End If

	End Sub

End Class
