' Brings an existing payroll database up to one schema level by adding columns, creating tables
' with their primary keys, seeding reference rows and deleting obsolete entries. Most steps first
' check whether their change is already present, so a rerun skips work that is already done.
' AtualizaVersao5070300 runs the steps in a fixed order and then records the new level. Every step
' writes its statement into the shared glbSQL and runs it through supCreateRecordset, either on
' the company connection (glbDataBaseEmpresa) or on the general one (glbDatabase), and picks
' column types and key syntax by glbPlataforma. A failed statement is written with its error to
' locFile and sets glbRelatorioCancelado; no step here reads that flag, so later steps still run.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary.modSUPRINT

Module PayrollDatabaseUpgrade
	
	''' <summary>
	''' Adds the VlMediaInformado column to HistoricoMedia on the company database when the column
	''' is absent, then fills existing rows with 0. On any failure it logs and returns without
	''' running the later statements.
	''' </summary>
	Public Sub AtualizaTabelaHistoricoMedia_5070300()
		
		' AuditaBaseDados is used as an existence test here: False for this table and column means
		' the column must be added. Once the column is added, a later run finds it and skips the
		' whole block.
		If Not AuditaBaseDados("GP", "HistoricoMedia", "VlMediaInformado", " ", 0) Then
			glbSQL = "ALTER TABLE HistoricoMedia ADD COLUMN VlMediaInformado DOUBLE"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				' The statement and the error number and text are written to locFile, and
				' glbRelatorioCancelado is set before returning. The same logging block recurs
				' throughout the module.
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			' On Access, refreshing the DAO TableDefs collection makes the altered table
			' definition visible to later DAO use in this session. The other platforms take no
			' refresh.
			If glbPlataforma = plAccess Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			' A column added with ALTER TABLE holds NULL in every existing row, so this backfill
			' gives old rows the value 0 instead.
			glbSQL = "UPDATE HistoricoMedia set VlMediaInformado = 0"
			glbSQL = glbSQL & " where VlMediaInformado is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			If glbPlataforma = plAccess Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Same add-then-backfill pattern as HistoricoMedia, here for the SMALLINT cdOperacaoCCFilial
	''' column of InstalacaoCreditoBancario on the company connection.
	''' </summary>
	Public Sub AtualizaTabelaInstalacaoCreditoBancario_5070300()

		If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "cdOperacaoCCFilial", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN cdOperacaoCCFilial  SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If

			If glbPlataforma = plAccess Then
				glbDatabase.TableDefs.Refresh()
			End If

			' Existing rows get 0 instead of NULL for the new column. The update runs only in the
			' same call that added the column.
			glbSQL = "UPDATE InstalacaoCreditoBancario set cdOperacaoCCFilial  = 0"
			glbSQL = glbSQL & " where cdOperacaoCCFilial  is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			If glbPlataforma = plAccess Then
				glbDatabase.TableDefs.Refresh()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Adds inDeduzirRetificacaoD to every table named after an integration type. It reads each
	''' code from TipoIntegracao and builds the table name by appending the code to "Variavel".
	''' Tables that already have the column are skipped, so a rerun only touches tables that still
	''' lack it.
	''' </summary>
	Public Sub AtualizaTabelaVariavel()
		
		Dim nmTabela As String = ""
		
		glbSQL = "SELECT cdTipoIntegracao FROM TipoIntegracao"
		' The code list is read from the company database into the shared snpWork recordset. A
		' failure here logs and abandons the whole step before any table is altered.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then
			VB6FileMethods.FilePrintLine6(locFile, glbSQL)
			VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
			glbRelatorioCancelado = True
			Exit Sub
		End If
		Do Until snpWork.EOF
			' The field value is concatenated as returned, so a cdTipoIntegracao of 12 yields the
			' table name Variavel12.
			nmTabela = "Variavel" & snpWork("cdTipoIntegracao").Value
			
			' The check is made per table, so one table that is already upgraded does not stop the
			' others from being altered.
			If Not AuditaBaseDados("GP", nmTabela, "inDeduzirRetificacaoD", " ", 0) Then
				glbSQL = "ALTER TABLE " & nmTabela & " ADD COLUMN inDeduzirRetificacaoD INTEGER"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				
				If glbPlataforma = plAccess Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
				
				' Backfills 0 into rows that existed before the column was added. The table name
				' is the same one the ALTER used.
				glbSQL = "UPDATE " & nmTabela & " SET inDeduzirRetificacaoD = 0"
				glbSQL = glbSQL & " where inDeduzirRetificacaoD is null"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				
				If glbPlataforma = plAccess Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
			' The recordset must advance even when the table was skipped; otherwise the loop would
			' never reach EOF.
			snpWork.MoveNext()
		Loop 
		' Releases the code list once every table has been visited.
		snpWork.Close()
	End Sub
	
	''' <summary>
	''' Sets up the ContraCheque intranet tables. It drops the EMPRESAMATRICULA view on SQL Server
	''' and Oracle, and creates ContraChequeIntranetLibera and ContraChequeIntranetVerba on the
	''' company database. It moves ContraChequeIntranetParametro from the company database to the
	''' general database, and creates the two SenhaContraCheque tables on the general database.
	''' Failures are logged and set glbRelatorioCancelado, but only the last primary key failure
	''' returns early.
	''' </summary>
	Private Sub CriaTabelasContrachequeWeb_5070300()


        ' Holds the upper-cased Oracle owner name that qualifies the view. It is filled only on
        ' the Oracle branch.
        Dim nmOwner As String = ""


        ' The view drop runs on every call and its outcome is ignored, so a missing view is not
        ' reported. Access has no such step.
        If glbPlataforma = plSQLServer Then
            glbSQL = "DROP VIEW EMPRESAMATRICULA"
            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
            End If
        ElseIf glbPlataforma = plOracle8 Then
            ' On Oracle the view name is prefixed with its owner. The owner comes from
            ' TraduzUserOracle for GPG and is upper-cased to match Oracle's default upper-case
            ' identifiers.
            nmOwner = UCase(TraduzUserOracle("GPG"))
            glbSQL = "DROP VIEW " & nmOwner & ".EMPRESAMATRICULA"
            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
            End If
        End If

		' Called with only a table name and a blank column, as in the other table checks in this
		' routine. The result gates the creation of the table and its key.
		If Not AuditaBaseDados("GP", "ContraChequeIntranetLibera", " ", " ", 0) Then
			' SQL Server gets NOT NULL on the three key columns because it rejects a primary key
			' over nullable columns. The other branch uses INTEGER and TEXT types.
			If glbPlataforma = plSQLServer Then
				glbSQL = "CREATE TABLE ContraChequeIntranetLibera ("
				glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
				glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
				glbSQL = glbSQL & "sqHabilitacao SMALLINT NOT NULL,"
				glbSQL = glbSQL & "inAcesso VARCHAR (1) NOT NULL"
				glbSQL = glbSQL & ")"
			Else
				glbSQL = "CREATE TABLE ContraChequeIntranetLibera ("
				glbSQL = glbSQL & "dtCompetencia DATETIME,"
				glbSQL = glbSQL & "tpCalculo INTEGER,"
				glbSQL = glbSQL & "sqHabilitacao INTEGER,"
				glbSQL = glbSQL & "inAcesso TEXT(1)"
				glbSQL = glbSQL & ")"
			End If
			' The create runs on the company connection. On success under Access, the DAO table
			' list is refreshed before the key is added.
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
			' The key is added as a separate statement in each platform's dialect: Jet's CREATE
			' INDEX ... WITH PRIMARY, SQL Server's named clustered constraint added WITH NOCHECK,
			' and plain ADD PRIMARY KEY elsewhere. It runs whether or not the create succeeded,
			' and its own failure is logged separately.
			If glbPlataforma = plAccess Then
				glbSQL = "CREATE INDEX PrimaryKey ON ContraChequeIntranetLibera"
				glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao) WITH PRIMARY"
			ElseIf glbPlataforma = plSQLServer Then 
				glbSQL = "ALTER TABLE ContraChequeIntranetLibera WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeIntranetLibera PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE ContraChequeIntranetLibera ADD PRIMARY KEY (dtCompetencia, tpCalculo, sqHabilitacao)"
			End If
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
		End If
		
		' The verba table sends the same NOT NULL column list to every platform. Its key spans all
		' five columns, so the same nrItem can repeat with a different cdVerba under one
		' competence, calculation type and habilitation.
		If Not AuditaBaseDados("GP", "ContraChequeIntranetVerba", " ", " ", 0) Then
			glbSQL = "CREATE TABLE ContraChequeIntranetVerba ("
			glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
			glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "sqHabilitacao SMALLINT NOT NULL,"
			glbSQL = glbSQL & "nrItem SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL"
			glbSQL = glbSQL & ")"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
			' Same three-way key syntax as the Libera table, here over all five columns.
			If glbPlataforma = plAccess Then
				glbSQL = "CREATE INDEX PrimaryKey ON ContraChequeIntranetVerba"
				glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba) WITH PRIMARY"
			ElseIf glbPlataforma = plSQLServer Then 
				glbSQL = "ALTER TABLE ContraChequeIntranetVerba WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeIntranetVerba PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE ContraChequeIntranetVerba ADD PRIMARY KEY (dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
			End If
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
		End If
		
		' On SQL Server this block runs on every call, not only when the table was just created.
		' When supTrataDependenciaTabela returns True for the table, cdVerba is altered to
		' SMALLINT NOT NULL and the clustered key statement is issued again.
		If glbPlataforma = plSQLServer Then
			If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ContraChequeIntranetVerba", "", 2) Then
				glbSQL = "ALTER TABLE ContraChequeIntranetVerba ALTER COLUMN cdVerba SMALLINT NOT NULL"
				' A failed column change is not logged, and the key statement below still runs.
				If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					
				End If
				
				If glbPlataforma = plAccess Then
					glbSQL = "CREATE INDEX PrimaryKey ON ContraChequeIntranetVerba"
					glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba) WITH PRIMARY"
				ElseIf glbPlataforma = plSQLServer Then 
					glbSQL = "ALTER TABLE ContraChequeIntranetVerba WITH NOCHECK ADD"
					glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeIntranetVerba PRIMARY KEY CLUSTERED"
					glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
					glbSQL = glbSQL & " ON [PRIMARY]"
				Else
					glbSQL = "ALTER TABLE ContraChequeIntranetVerba ADD PRIMARY KEY (dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
				End If
				' A failure to add the key is logged and sets glbRelatorioCancelado, like the
				' other key steps.
				If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
				Else
					If glbPlataforma = plAccess Then
						glbDataBaseEmpresa.TableDefs.Refresh()
					End If
				End If
			End If
		End If
		
		
		' When this table is present on the company database (GP) it is dropped there. The next
		' block creates it on the general database.
		If AuditaBaseDados("GP", "ContraChequeIntranetParametro", " ", " ", 0) Then
			glbSQL = "DROP TABLE ContraChequeIntranetParametro"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
		
		
		' The table is created and seeded only when the general database lacks it, so the single
		' seed row is inserted once. Text columns are VARCHAR on SQL Server and TEXT elsewhere.
		If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", " ", " ", 0) Then
			If glbPlataforma = plSQLServer Then
				glbSQL = "CREATE TABLE ContraChequeIntranetParametro ("
				glbSQL = glbSQL & "dsServidorEmail VARCHAR (100),"
				glbSQL = glbSQL & "dsEmailResponsavelCC VARCHAR (100),"
				glbSQL = glbSQL & "dsAdministradorWeb VARCHAR (100),"
				glbSQL = glbSQL & "inLogonIntranet SMALLINT, "
				glbSQL = glbSQL & "nrTentativasAcesso SMALLINT, "
				glbSQL = glbSQL & "inLogonIntranetCriterio SMALLINT "
				glbSQL = glbSQL & ")"
			Else
				glbSQL = "CREATE TABLE ContraChequeIntranetParametro ("
				glbSQL = glbSQL & "dsServidorEmail TEXT(100),"
				glbSQL = glbSQL & "dsEmailResponsavelCC  TEXT(100),"
				glbSQL = glbSQL & "dsAdministradorWeb  TEXT(100),"
				glbSQL = glbSQL & "inLogonIntranet SMALLINT,"
				glbSQL = glbSQL & "nrTentativasAcesso SMALLINT, "
				glbSQL = glbSQL & "inLogonIntranetCriterio SMALLINT "
				glbSQL = glbSQL & ")"
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDatabase.TableDefs.Refresh()
				End If
			End If
			' The seed row stores empty strings in the two e-mail fields, 1 in inLogonIntranet and
			' inLogonIntranetCriterio, and 0 in nrTentativasAcesso. dsAdministradorWeb is not
			' listed, so it stays NULL. The insert runs even if the create above failed.
			glbSQL = " INSERT INTO ContraChequeIntranetParametro (dsServidorEmail, dsEmailResponsavelCC, inLogonIntranet, nrTentativasAcesso,inLogonIntranetCriterio )"
			glbSQL = glbSQL & " values (" & "''," & "''" & ",1,0,1)"
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If

        ' SenhaContraChequeCriterio lives on the general database, and the same column DDL is sent
        ' to every platform. Its rows are unique per pair of cdSequencia and cdCampo once the key
        ' below is added.
        If Not AuditaBaseDados("GPG", "SenhaContraChequeCriterio", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SenhaContraChequeCriterio"
            glbSQL = glbSQL & " (cdSequencia SmallInt Not Null,"
            glbSQL = glbSQL & " cdCampo SmallInt Not Null, "
            glbSQL = glbSQL & " nrInicio SmallInt Not Null, "
            glbSQL = glbSQL & " nrBytes SmallInt Not Null"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = plAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' The pair key is added in each platform's dialect, as for the tables above.
            If glbPlataforma = plAccess Then
                glbSQL = "CREATE INDEX PrimaryKey ON SenhaContraChequeCriterio"
                glbSQL = glbSQL & "(cdSequencia,cdCampo) WITH PRIMARY"
            ElseIf glbPlataforma = plSQLServer Then
                glbSQL = "ALTER TABLE SenhaContraChequeCriterio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SenhaContraChequeCriterio PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdSequencia,cdCampo)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SenhaContraChequeCriterio ADD PRIMARY KEY (cdSequencia,cdCampo)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = plAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

        ' SenhaContraCheque holds one row per company, registration and contract, enforced by the
        ' three-column key added below. VarChar and INT are sent unchanged to every platform.
        If Not AuditaBaseDados("GPG", "SenhaContraCheque", " ", " ", 0) Then
            glbSQL = "CREATE TABLE SenhaContraCheque ("
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsLogonIntranet VarChar(100),"
            glbSQL = glbSQL & "dsSenha VarChar(100),"
            glbSQL = glbSQL & "dsFrase VarChar(200)"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = plAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = plAccess Then
                glbSQL = "CREATE INDEX PrimaryKey ON SenhaContraCheque"
                glbSQL = glbSQL & "(cdEmpresa,cdMatricula,sqContrato) WITH PRIMARY"
            ElseIf glbPlataforma = plSQLServer Then
                glbSQL = "ALTER TABLE SenhaContraCheque WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SenhaContraCheque PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdEmpresa,cdMatricula,sqContrato)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SenhaContraCheque ADD PRIMARY KEY (cdEmpresa,cdMatricula,sqContrato)"
            End If

            ' A failed key here is the only failure in this routine that returns early. Because it
            ' is the last statement, nothing after it is skipped.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = plAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

        End If

	End Sub
	
	''' <summary>
	''' Creates FD_OFPG_topico and FD_OFPG_topicoverba on the company database when they are absent,
	''' each followed by its primary key. The second table's key extends the first one's (cdGrupo,
	''' nrSequencia) with cdVerba.
	''' </summary>
	Public Sub CriaTabelaFD_OFCPAG()
		
		If Not AuditaBaseDados("GP", "FD_OFPG_topico", "", " ", 0) Then
			' On SQL Server the key columns are declared NOT NULL so the clustered key can be
			' added later. The other branch uses INTEGER and TEXT.
			If glbPlataforma = plSQLServer Then
				glbSQL = "CREATE TABLE FD_OFPG_topico ("
				glbSQL = glbSQL & "cdGrupo SMALLINT NOT NULL,"
				glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
				glbSQL = glbSQL & "dsTopico VARCHAR (50)"
				glbSQL = glbSQL & ")"
			Else
				glbSQL = "CREATE TABLE FD_OFPG_topico ("
				glbSQL = glbSQL & "cdGrupo INTEGER,"
				glbSQL = glbSQL & "nrSequencia INTEGER,"
				glbSQL = glbSQL & "dsTopico TEXT (50)"
				glbSQL = glbSQL & ")"
			End If
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					' On Access the code pauses through supDelay(200) before refreshing TableDefs.
					' It does this both after the create and after the key.
					Call supDelay(200)
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
			' The SQL Server constraint here has no ON [PRIMARY] clause, unlike the other tables,
			' so it goes to the database's default filegroup. On Access the index is named
			' PrimaryKeyOFPG.
			If glbPlataforma = plSQLServer Then
				glbSQL = "ALTER TABLE FD_OFPG_topico WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_FD_OFPG_topico PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdGrupo,nrSequencia)"
			ElseIf glbPlataforma = plAccess Then 
				glbSQL = "CREATE INDEX PrimaryKeyOFPG ON FD_OFPG_topico"
				glbSQL = glbSQL & "(cdGrupo,nrSequencia) WITH PRIMARY"
			Else
				glbSQL = "ALTER TABLE FD_OFPG_topico ADD PRIMARY KEY (cdGrupo,nrSequencia)"
			End If
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					Call supDelay(200)
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
		End If
		
		' Its key (cdGrupo, nrSequencia, cdVerba) lets one topic list many verbas, but each verba
		' only once, with inOperacao stored alongside.
		If Not AuditaBaseDados("GP", "FD_OFPG_topicoverba", "", " ", 0) Then
			If glbPlataforma = plSQLServer Then
				glbSQL = "CREATE TABLE FD_OFPG_topicoverba ("
				glbSQL = glbSQL & "cdGrupo SMALLINT NOT NULL,"
				glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
				glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
				glbSQL = glbSQL & "inOperacao VARCHAR (1)"
				glbSQL = glbSQL & ")"
			Else
				glbSQL = "CREATE TABLE FD_OFPG_topicoverba ("
				glbSQL = glbSQL & "cdGrupo INTEGER,"
				glbSQL = glbSQL & "nrSequencia INTEGER,"
				glbSQL = glbSQL & "cdVerba INTEGER,"
				glbSQL = glbSQL & "inOperacao TEXT (1)"
				glbSQL = glbSQL & ")"
			End If
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					Call supDelay(200)
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
			If glbPlataforma = plSQLServer Then
				glbSQL = "ALTER TABLE FD_OFPG_topicoverba WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_FD_OFPG_topicoverba PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdGrupo,nrSequencia,cdVerba)"
			ElseIf glbPlataforma = plAccess Then 
				glbSQL = "CREATE INDEX PrimaryKeyOFPGV ON FD_OFPG_topicoverba"
				glbSQL = glbSQL & "(cdGrupo,nrSequencia,cdVerba) WITH PRIMARY"
			Else
				glbSQL = "ALTER TABLE FD_OFPG_topicoverba ADD PRIMARY KEY (cdGrupo,nrSequencia,cdVerba)"
			End If
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				' Returning early after the last statement skips nothing. Earlier failures in this
				' routine only log and continue.
				Exit Sub
			Else
				If glbPlataforma = plAccess Then
					Call supDelay(200)
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
			
		End If
	End Sub
	
	
	''' <summary>
	''' Registers fields 1022 and 1023 in the CampoBaseDados catalogue on the general database and
	''' links each one to report type 3 in TipoRelatorioXCampo. Both rows are inserted only when the
	''' catalogue row is missing, so a rerun adds nothing.
	''' </summary>
	Public Sub IncluiCampoTabelaCampoBaseDados_5070300()
		
		
		glbSQL = "Select * from CampoBaseDados "
		glbSQL = glbSQL & " where cdCampo = 1022"
		' The snapshot query fills the shared glbSnapShot, and the EOF test below reads it.
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
		End If
		
		If glbSnapShot.EOF Then
			' Field 1022 is stored with tpCampo 'N', nrTamanho 4, nrDecimais 0 and
			' cdChaveEstrangeira 172, and points at Funcionario.cdLocalCCheque.
			glbSQL = " INSERT INTO CampoBaseDados (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values (1022,'Código Local Contracheque','GP','Funcionario',"
			glbSQL = glbSQL & "'Funcionario.cdLocalCCheque','N',4,0,172,' ',' ','N',0,0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
			
			' The report-type link is inserted only together with a new catalogue row, so an
			' existing field 1022 without a link is left as it is.
			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
			glbSQL = glbSQL & " values (3,1022)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
		
		' Closed on both paths so the next lookup can reuse glbSnapShot.
		glbSnapShot.Close()
		
		glbSQL = "Select * from CampoBaseDados "
		glbSQL = glbSQL & " where cdCampo = 1023"
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
		End If
		
		If glbSnapShot.EOF Then
			glbSQL = " INSERT INTO CampoBaseDados (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Field 1023 differs from 1022 in tpCampo 'A', size 50 and key reference 202. Its
			' nmCampo holds the bare name cdLotacao rather than the Table.column form.
			glbSQL = glbSQL & " values (1023,'Código Lotação Contracheque','GP','Funcionario',"
			glbSQL = glbSQL & "'cdLotacao','A',50,0,202,' ',' ','N',0,0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
			
			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
			glbSQL = glbSQL & " values (3,1023)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
		
		glbSnapShot.Close()
	End Sub
	
	''' <summary>
	''' Ensures that report type 3 includes field 203 in TipoRelatorioXCampo on the general
	''' database. The pair is inserted only when the lookup returns no row.
	''' </summary>
	Public Sub AtualizaTabelaTipoRelatorioXCampo()
		
		glbSQL = "select * from TipoRelatorioXCampo"
		glbSQL = glbSQL & " Where cdCampo = 203 "
		glbSQL = glbSQL & " and cdTipoRelatorio = 3"
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpWork) Then
			VB6FileMethods.FilePrintLine6(locFile, glbSQL)
			VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
			glbRelatorioCancelado = True
			Exit Sub
		End If
		
		If snpWork.EOF Then
			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
			glbSQL = glbSQL & " values ('3','203')"
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				' On failure the lookup recordset is closed before logging, because the early
				' return skips the close at the end.
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
		End If
		snpWork.Close()
	End Sub
	
	''' <summary>
	''' Same check-then-insert as AtualizaTabelaTipoRelatorioXCampo, for report type 9 and field
	''' 363.
	''' </summary>
	Public Sub AtualizaTabelaTipoRelatorioXCampoGerador()
		
		glbSQL = "select * from TipoRelatorioXCampo"
		glbSQL = glbSQL & " Where cdCampo = 363 "
		glbSQL = glbSQL & " and cdTipoRelatorio = 9"
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpWork) Then
			VB6FileMethods.FilePrintLine6(locFile, glbSQL)
			VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
			glbRelatorioCancelado = True
			Exit Sub
		End If
		
		If snpWork.EOF Then
			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
			glbSQL = glbSQL & " values ('9','363')"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
		End If
		snpWork.Close()
	End Sub
	
	''' <summary>
	''' Creates InstalacaoVerba on the company database with a key of cdFuncao, cdTipo and cdVerba,
	''' then seeds fifteen rows. All seed rows have cdFuncao 10, cdTipo from 10 to 16, and blank
	''' inOperacao and inValor. Seeding happens only in the run that creates the table, so the fixed
	''' keys cannot collide on a rerun.
	''' </summary>
	Private Sub CriaTabelaInstalacaoverba()
		
		If Not AuditaBaseDados("GP", "InstalacaoVerba", " ", " ", 0) Then
			' SQL Server marks the three key columns NOT NULL so the clustered key can be added.
			' The other branch uses INTEGER and TEXT(1).
			If glbPlataforma = plSQLServer Then
				glbSQL = "CREATE TABLE InstalacaoVerba ("
				glbSQL = glbSQL & "cdFuncao SMALLINT NOT NULL,"
				glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
				glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
				glbSQL = glbSQL & "inOperacao VARCHAR (1),"
				glbSQL = glbSQL & "inValor VARCHAR (1))"
			Else
				glbSQL = "CREATE TABLE InstalacaoVerba ("
				glbSQL = glbSQL & "cdFuncao INTEGER,"
				glbSQL = glbSQL & "cdTipo INTEGER,"
				glbSQL = glbSQL & "cdVerba INTEGER,"
				glbSQL = glbSQL & "inOperacao TEXT(1),"
				glbSQL = glbSQL & "inValor TEXT(1))"
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDatabase.TableDefs.Refresh()
				End If
			End If
			
			' Same three-way key syntax as the other tables, over cdFuncao, cdTipo and cdVerba.
			If glbPlataforma = plAccess Then
				glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoVerba"
				glbSQL = glbSQL & "(cdFuncao,cdTipo,cdVerba) WITH PRIMARY"
			ElseIf glbPlataforma = plSQLServer Then 
				glbSQL = "ALTER TABLE InstalacaoVerba WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoVerba PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdFuncao,cdTipo,cdVerba)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE InstalacaoVerba ADD PRIMARY KEY (cdFuncao,cdTipo,cdVerba)"
			End If
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDatabase.TableDefs.Refresh()
				End If
			End If
			
			' A failing seed insert logs, sets glbRelatorioCancelado and returns, so the rows
			' after it are not inserted. cdTipo 10 gets a single verba.
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,10, 3174,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			' cdTipo 11 gets two verbas, which shows that the key allows several verbas per
			' (cdFuncao, cdTipo) pair.
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,11, 3123,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,11, 3124,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,12, 3180,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,12, 3181,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,13, 3120,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,13, 3121,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			' cdTipo 14 gets three rows; only cdTipo 16 also has three.
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,14, 1118,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,14, 1129,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,14, 1130,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,15, 501,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,15, 3074,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			' cdTipo 16 closes the seed list with three rows.
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,16, 1158,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,16, 1197,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			glbSQL = " INSERT INTO InstalacaoVerba (cdFuncao,cdTipo,cdVerba,inOperacao,inValor)"
			glbSQL = glbSQL & " values (10,16, 1299,' ',' ')"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				snpWork.Close()
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
		End If
	End Sub
	
	''' <summary>
	''' Creates InstalacaoBanco on the company database when it is absent. It is keyed by cdBanco
	''' and cdTipo, has free text columns Campo1 to Campo3, and gets no seed rows.
	''' </summary>
	Private Sub CriaTabelaInstalacaoBanco()
		
		
		If Not AuditaBaseDados("GP", "InstalacaoBanco", " ", " ", 0) Then
			' SQL Server marks only the two key columns NOT NULL. The other branch uses INTEGER
			' and TEXT for the same columns.
			If glbPlataforma = plSQLServer Then
				glbSQL = "CREATE TABLE InstalacaoBanco ("
				glbSQL = glbSQL & "cdBanco  SMALLINT NOT NULL,"
				glbSQL = glbSQL & "cdTipo  SMALLINT NOT NULL,"
				glbSQL = glbSQL & "cdEmpresa VARCHAR (50),"
				glbSQL = glbSQL & "nmArquivo VARCHAR (50),"
				glbSQL = glbSQL & "dsCaminho VARCHAR (150),"
				glbSQL = glbSQL & "cdMensagemGeral  SMALLINT,"
				glbSQL = glbSQL & "cdMensagemAniversario  SMALLINT,"
				glbSQL = glbSQL & "cdOperacaoLote  SMALLINT,"
				glbSQL = glbSQL & "Campo1 VARCHAR (50),"
				glbSQL = glbSQL & "Campo2 VARCHAR (50),"
				glbSQL = glbSQL & "Campo3 VARCHAR (50))"
			Else
				glbSQL = "CREATE TABLE InstalacaoBanco ("
				glbSQL = glbSQL & "cdBanco  INTEGER,"
				glbSQL = glbSQL & "cdTipo  INTEGER,"
				glbSQL = glbSQL & "cdEmpresa  TEXT(50),"
				glbSQL = glbSQL & "nmArquivo  TEXT(50),"
				glbSQL = glbSQL & "dsCaminho  TEXT(150),"
				glbSQL = glbSQL & "cdMensagemGeral  INTEGER,"
				glbSQL = glbSQL & "cdMensagemAniversario  INTEGER,"
				glbSQL = glbSQL & "cdOperacaoLote  INTEGER,"
				glbSQL = glbSQL & "Campo1  TEXT(50),"
				glbSQL = glbSQL & "Campo2  TEXT(50),"
				glbSQL = glbSQL & "Campo3  TEXT(50))"
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = plAccess Then
					glbDatabase.TableDefs.Refresh()
				End If
			End If
			
			If glbPlataforma = plAccess Then
				glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoBanco"
				glbSQL = glbSQL & "(cdBanco,cdTipo) WITH PRIMARY"
			ElseIf glbPlataforma = plSQLServer Then 
				glbSQL = "ALTER TABLE InstalacaoBanco WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoBanco PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdBanco,cdTipo)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE InstalacaoBanco ADD PRIMARY KEY (cdBanco,cdTipo)"
			End If
			' A key failure returns early, although it is already the last statement.
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			Else
				If glbPlataforma = plAccess Then
					glbDatabase.TableDefs.Refresh()
				End If
			End If
			
		End If
	End Sub
	
	
	''' <summary>
	''' Creates HistoricoCreditoBloqueado on the company database when it is absent. Its key
	''' includes DtInicioBloqueio, so one registration and contract can hold several blocks in the
	''' same competence as long as their start dates differ.
	''' </summary>
	Private Sub CriaTabelaHistCreditoBloqueado()

        If Not AuditaBaseDados("GP", "HistoricoCreditoBloqueado", " ", " ", 0) Then
            If glbPlataforma = plSQLServer Then
                glbSQL = " CREATE TABLE HistoricoCreditoBloqueado ("
                glbSQL = glbSQL & " CdMatricula Int Not Null,"
                glbSQL = glbSQL & " SqContrato SmallInt Not Null,"
                glbSQL = glbSQL & " DtCompetencia DateTime Not Null," 'Mes/ano de competencia - so interessa mes/ano
                glbSQL = glbSQL & " DtInicioBloqueio DateTime Not Null," 'Data inicial do bloqueio
                glbSQL = glbSQL & " DtFimBloqueio DateTime Null," 'Data final do bloqueio
                glbSQL = glbSQL & " nrDias Int Null," ' Quantidade de dias bloqueados
                glbSQL = glbSQL & " DtEnvio DateTime Null,"
                glbSQL = glbSQL & " DsMotivo Varchar(150) Null,"
                glbSQL = glbSQL & " inBloqueado SmallInt Null,"
                glbSQL = glbSQL & " inCancelado SmallInt Null,"
                glbSQL = glbSQL & " DtGravacao DateTime Null)"
            Else
                ' Outside SQL Server the registration column is declared long and the small codes
                ' INTEGER, with no NOT NULL clauses.
                glbSQL = " CREATE TABLE HistoricoCreditoBloqueado ("
                glbSQL = glbSQL & " CdMatricula long,"
                glbSQL = glbSQL & " SqContrato INTEGER,"
                glbSQL = glbSQL & " DtCompetencia DateTime," 'Mes/ano de competencia - so interessa mes/ano
                glbSQL = glbSQL & " DtInicioBloqueio DateTime," 'Data inicial do bloqueio
                glbSQL = glbSQL & " DtFimBloqueio DateTime," 'Data final do bloqueio
                glbSQL = glbSQL & " nrDias INTEGER," ' Quantidade de dias bloqueados
                glbSQL = glbSQL & " DtEnvio DateTime,"
                glbSQL = glbSQL & " DsMotivo Text(150),"
                glbSQL = glbSQL & " inBloqueado INTEGER,"
                glbSQL = glbSQL & " inCancelado INTEGER,"
                glbSQL = glbSQL & " DtGravacao DateTime)"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = plAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Key syntax per platform as elsewhere. On SQL Server the four key columns were
            ' created NOT NULL for this step.
            If glbPlataforma = plAccess Then
                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoCreditoBloqueado"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, DtCompetencia,DtInicioBloqueio) WITH PRIMARY"
            ElseIf glbPlataforma = plSQLServer Then
                glbSQL = "ALTER TABLE HistoricoCreditoBloqueado WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoCreditoBloqueado PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, DtCompetencia, DtInicioBloqueio)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE HistoricoCreditoBloqueado ADD PRIMARY KEY (cdMatricula, sqContrato, DtCompetencia, DtInicioBloqueio)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = plAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If
    End Sub
	
	''' <summary>
	''' Removes verbas 2104 and 1049 from VerbaTipoProcesso on the company database. When that
	''' succeeds, it also deletes their FichaFinanceira rows older than a fixed cutoff. No statement
	''' in this routine logs or flags a failure.
	''' </summary>
	Public Sub ExcluiVerbasnaFicha_5070300()
		
		' Delete * here, like TOP 1 and the # date literals below, is Jet SQL syntax.
		glbSQL = "Delete * from VerbaTipoProcesso"
		glbSQL = glbSQL & " where cdVerba in(2104,1049)"
		' With a Boolean result, Not turns success into False, which compares equal to 0. So the
		' branch runs after a successful delete and is skipped after a failed one.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) = 0 Then
			' A TOP 1 probe only tests whether any old row exists before the delete is issued.
			glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
			glbSQL = glbSQL & " and cdVerba in(2104,1049)"
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then
				' When there are no old rows, the snapshot is closed and the routine returns
				' without running the delete.
				If glbSnapShot.EOF = True Then
					Call glbSnapShot.Close()
					Exit Sub
				End If
				
				Call glbSnapShot.Close()
				
				glbSQL = "delete * from FichaFinanceira"
				glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
				glbSQL = glbSQL & " and cdVerba in(2104,1049)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Adds three SMALLINT columns to MotivoAfastamento, each followed by a backfill that sets
	''' NULLs to 0. The table is altered on the company database when AuditaBaseDados finds it under
	''' GP; otherwise the same statements go to the general database under GPG.
	''' </summary>
	Public Sub AtualizaTabelaMotivoAfastamento_5070300()
		
		If AuditaBaseDados("GP", "MotivoAfastamento", " ", " ", 0) Then
			
			' Each column is checked on its own, so a partly upgraded table receives only the
			' columns it is missing.
			If Not AuditaBaseDados("GP", "MotivoAfastamento", "inAfastMaternidadeFundoPrev", " ", 0) Then
				glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inAfastMaternidadeFundoPrev  SMALLINT"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				glbSQL = "UPDATE MotivoAfastamento set inAfastMaternidadeFundoPrev  = 0"
				glbSQL = glbSQL & " where inAfastMaternidadeFundoPrev  is null"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
			End If
			
			If Not AuditaBaseDados("GP", "MotivoAfastamento", "cdVerbaAfastamentoAno", " ", 0) Then
				glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN cdVerbaAfastamentoAno SMALLINT"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				glbSQL = "Update MotivoAfastamento set cdVerbaAfastamentoAno = 0 where cdVerbaAfastamentoAno is null"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
			End If
			
			If Not AuditaBaseDados("GP", "MotivoAfastamento", "nrMesCalculo", " ", 0) Then
				glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN nrMesCalculo SMALLINT"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				' A failed backfill for the last column logs and sets glbRelatorioCancelado, and
				' nothing is left to skip.
				glbSQL = "Update MotivoAfastamento set nrMesCalculo = 0 where nrMesCalculo is null"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
				End If
			End If
			
		Else
			' Same three columns and defaults as the branch above, checked under GPG and run
			' through glbDatabase.
			If Not AuditaBaseDados("GPG", "MotivoAfastamento", "inAfastMaternidadeFundoPrev", " ", 0) Then
				glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inAfastMaternidadeFundoPrev  SMALLINT"
				If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				glbSQL = "UPDATE MotivoAfastamento set inAfastMaternidadeFundoPrev  = 0"
				glbSQL = glbSQL & " where inAfastMaternidadeFundoPrev  is null"
				If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
			End If
			
			If Not AuditaBaseDados("GPG", "MotivoAfastamento", "cdVerbaAfastamentoAno", " ", 0) Then
				glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN cdVerbaAfastamentoAno SMALLINT"
				If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				glbSQL = "Update MotivoAfastamento set cdVerbaAfastamentoAno = 0 where cdVerbaAfastamentoAno is null"
				If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
			End If

			If Not AuditaBaseDados("GPG", "MotivoAfastamento", "nrMesCalculo", " ", 0) Then
				glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN nrMesCalculo SMALLINT"
				If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
				glbSQL = "Update MotivoAfastamento set nrMesCalculo = 0 where nrMesCalculo is null"
				If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
				End If
			End If

		End If
	End Sub
	
	
	''' <summary>
	''' Runs every upgrade step of this module in a fixed order, then records the level through
	''' supAtualizaVersao and AtualizaVersaoEmpresa, both given 5070300. It exits normally only when
	''' both calls return True. A raised error, or either call returning False, reaches Erro and
	''' shows a critical message box.
	''' </summary>
	Public Sub AtualizaVersao5070300()
		
		' This read happens before On Error is set, so an error here is not caught by the Erro
		' handler below.
		glbDtRef = LeDataReferencia()
		
		' From here on, any unhandled runtime error in the steps jumps to Erro, skipping the
		' remaining steps and the version recording.
		On Error GoTo Erro
		
		' The steps do not read glbRelatorioCancelado, so a step that logged a failure does not
		' stop the later ones.
		AtualizaTabelaMotivoAfastamento_5070300()
		
		AtualizaTabelaTipoRelatorioXCampo()
		
		IncluiCampoTabelaCampoBaseDados_5070300()
		
		' This routine is Private, so only this module can call it, and this sequence is its only
		' caller.
		CriaTabelasContrachequeWeb_5070300()
		
		AtualizaTabelaTipoRelatorioXCampoGerador() 'CRIEI UM CAMPO NO GERADOR DE RELATORIO PARA CALCULAR A MED13 NO ULT MES DE DEZ E JOGAR NO MÊS 13 DE VARIÁVEL
		
		ExcluiVerbasnaFicha_5070300()
		
		CriaTabelaInstalacaoBanco()
		
		CriaTabelaInstalacaoverba()
		
		CriaTabelaHistCreditoBloqueado()
		
		CriaTabelaFD_OFCPAG()
		
		AtualizaTabelaHistoricoMedia_5070300()
		
		AtualizaTabelaVariavel()
		
		AtualizaTabelaInstalacaoCreditoBancario_5070300()
		
		' AtualizaVersaoEmpresa is called only after supAtualizaVersao returns True, so a False
		' from the first call leaves the company level unrecorded.
		If supAtualizaVersao(5070300, 5070300) Then
			If AtualizaVersaoEmpresa(5070300, 5070300) Then
				Exit Sub
			End If
		End If
		
' Reached both through On Error and by falling through when either version call returns False.
Erro: 
		
		' supRetornaErroTraduzido builds the message text from the current Err object, and it is
		' shown with the Critical style.
		VB6Methods.MsgBox6(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
	End Sub
End Module
