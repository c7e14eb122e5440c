' Creates and seeds the RMIP lookup tables in the company database. Each SQL statement is first
' built in the shared glbSQL string and then run through supCreateRecordset. CriaTabelas drops and
' rebuilds RMIPColunas and creates the other description and pairing tables with clustered primary
' keys. It fills the fixed code lists, calls CriaTabelas2, and finally deletes RMIPVerbas rows
' whose column code is no longer listed. Every call passes the same connection globals
' (glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma). Within each block the order is
' fixed: create the table, then add its key, then insert its rows.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSTR
Imports GP.Comum
Imports VBLibrary
Partial Friend Class mdiPrincipal
	Inherits SUMdiForm
	
	
	'-----------------------------------------------------------------------------------------------------------
	Private Sub CriaTabelas()
		'-----------------------------------------------------------------------------------------------------------
		On Error Resume Next
		' With On Error Resume Next in force, a statement that raises an error is skipped and the
		' next assignment to glbSQL runs. This lets the routine be run again on a database that
		' already holds some of these tables. RMIPTipoCargo is only dropped here; nothing in this
		' routine creates it again.
		glbSQL = "Drop TABLE RMIPTipoCargo"
		' The first argument is the text just placed in glbSQL. The flag sum SUOPENSNAPSHOT +
		' SUCONSISTENTREAD + SUREADONLY is used for every DROP, CREATE, INSERT and DELETE in the
		' routine. Each ALTER TABLE key statement passes SUFAILONERROR in place of
		' SUCONSISTENTREAD.
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' RMIPParametros is not dropped first. When it already exists, SQL Server rejects this
		' CREATE, and the table and its contents are kept as they are.
		glbSQL = "CREATE TABLE RMIPParametros ("
		glbSQL = glbSQL & "cdOrgao SMALLINT)"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPParametros (cdOrgao)"
		glbSQL = glbSQL & " values (0)"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' RMIPColunas is the only description table that is dropped and rebuilt on every run. Its
		' rows therefore always match the inserts below exactly, and earlier labels are discarded.
		' The final RMIPVerbas cleanup compares against this freshly built set.
		glbSQL = "DROP TABLE RMIPColunas"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' cdColuna is the numeric column code that RMIPVerbas and RMIPVerbasProcesso also carry.
		' dsColuna holds up to 100 characters of label text.
		glbSQL = "CREATE TABLE RMIPColunas ("
		glbSQL = glbSQL & "cdColuna SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsColuna VARCHAR(100))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' The clustered key makes each cdColuna unique and stores rows in cdColuna order; ON
		' [PRIMARY] places it in the default filegroup. The table is empty at this point because
		' it was just recreated, so the key exists before the first row arrives.
		glbSQL = "ALTER TABLE RMIPColunas WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPColunas PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdColuna)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		
		
		' Salario
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 1 AND dsColuna = " & Chr(34) & supDuplicaAspas("Salário/Vencimento") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 2 AND dsColuna = " & Chr(34) & supDuplicaAspas("Adicional por tempo de Serviço") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 3 AND dsColuna = " & Chr(34) & supDuplicaAspas("Gratificação de Chefia/Cargo em comissão") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 4 AND dsColuna = " & Chr(34) & supDuplicaAspas("Outras Vantagens não afetas") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 5 AND dsColuna = " & Chr(34) & supDuplicaAspas("13° Salário") & Chr(34)
		
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 6 AND dsColuna = " & Chr(34) & supDuplicaAspas("Outras Vantagens Normais") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 7 AND dsColuna = " & Chr(34) & supDuplicaAspas("Outras Vantagens Eventuais") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 8 AND dsColuna = " & Chr(34) & supDuplicaAspas("Valores Atrasados") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 9 AND dsColuna = " & Chr(34) & supDuplicaAspas("Desconto Previdenciário") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 10 AND dsColuna = " & Chr(34) & supDuplicaAspas("Faltas") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 11 AND dsColuna = " & Chr(34) & supDuplicaAspas("Redutor") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 12 AND dsColuna = " & Chr(34) & supDuplicaAspas("Devoluções/Restituições") & Chr(34)
		
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 13 AND dsColuna = " & Chr(34) & supDuplicaAspas("Férias") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 14 AND dsColuna = " & Chr(34) & supDuplicaAspas("Encargos - INSS") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 15 AND dsColuna = " & Chr(34) & supDuplicaAspas("Encargos - FGTS") & Chr(34)
		glbSQL = " DELETE FROM RMIPCOLUNAS WHERE cdColuna = 16 AND dsColuna = " & Chr(34) & supDuplicaAspas("Encargos - OUTROS") & Chr(34)
		
		' The codes inserted are 1 to 12 and then 21 to 26, leaving 13 to 20 unused. A code in
		' that gap has no label here, so the cleanup at the end deletes any RMIPVerbas row that
		' uses it.
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		' Labels are written as single-quoted SQL literals inside the statement text. Any
		' apostrophe in a new label must be doubled, or the statement breaks and the error handler
		' silently skips the row.
		glbSQL = glbSQL & " values (1,'Salário, Vencimento, Soldo ou Subsídio')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (2,'Vencimento e/ou Vantagens do Cargo em Comissão ou Função de Confiança')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (3,'Vantagens Pessoais')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (4,'Vantagens de Custeio')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (5,'Vantagens Eventuais')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (6,'Serviço Extraordinário / Horas Extras')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (7,'Vantagens Judiciais')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (8,'Vantagens Indenizatórias')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (9,'Férias')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (10,'13º Salário')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (11,'Vantagens Atrasadas')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (12,'Outras Vantagens')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		' RMIPVerbas rows refer to these entries by number only. Renumbering or removing an entry
		' here therefore orphans those rows, and the DELETE at the end of the routine removes them
		' on the next run.
		glbSQL = glbSQL & " values (21,'Contribuição Previdenciária')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (22,'IR')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (23,'Faltas')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (24,'Devoluções')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (25,'Redutor')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPColunas (cdColuna,dsColuna)"
		glbSQL = glbSQL & " values (26,'Outros Descontos')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' RMIPVerbas is created without a prior DROP, so its rows survive reruns. The only
		' trimming it receives in this routine is the final cleanup, driven by which cdColuna
		' values RMIPColunas still lists. inOperacao holds one character and inValor two.
		glbSQL = "CREATE TABLE RMIPVerbas ("
		glbSQL = glbSQL & "cdColuna SMALLINT NOT NULL,"
		glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
		glbSQL = glbSQL & "inOperacao VARCHAR(1),"
		glbSQL = glbSQL & "inValor VARCHAR(2))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPVerbas WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPVerbas PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdColuna,pcColuna,cdVerba)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' RMIPVerbasProcesso has the same shape as RMIPVerbas plus a required cdBaseCalculo, so
		' every row written to it must supply that value. The cleanup at the end only deletes from
		' RMIPVerbas, so rows here are never removed for an unknown cdColuna.
		glbSQL = "CREATE TABLE RMIPVerbasProcesso ("
		glbSQL = glbSQL & "cdColuna SMALLINT NOT NULL,"
		glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
		glbSQL = glbSQL & "inOperacao VARCHAR(1),"
		glbSQL = glbSQL & "cdBaseCalculo SMALLINT NOT NULL,"
		glbSQL = glbSQL & "inValor VARCHAR(2))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPVerbasProcesso WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPVerbasProcesso PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdColuna,pcColuna,cdVerba)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' RMIPGrauInstrucao is created without dropping first, like every description table after
		' it. On a database that already has it, this CREATE fails and the existing rows are left
		' untouched.
		glbSQL = "CREATE TABLE RMIPGrauInstrucao ("
		glbSQL = glbSQL & "cdGrauInstrucao SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsGrauInstrucao VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPGrauInstrucao WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPGrauInstrucao PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdGrauInstrucao)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' Each seed row is a separate INSERT. Once the key on cdGrauInstrucao exists, a rerun
		' fails only on the codes already present (1 to 4), and any code added to this list later
		' still gets inserted.
		glbSQL = " INSERT INTO RMIPGrauInstrucao (cdGrauInstrucao,dsGrauInstrucao)"
		glbSQL = glbSQL & " values (1,'EXTERNOA')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPGrauInstrucao (cdGrauInstrucao,dsGrauInstrucao)"
		glbSQL = glbSQL & " values (2,'EXTERNOB')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPGrauInstrucao (cdGrauInstrucao,dsGrauInstrucao)"
		glbSQL = glbSQL & " values (3,'EXTERNOC')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPGrauInstrucao (cdGrauInstrucao,dsGrauInstrucao)"
		glbSQL = glbSQL & " values (4,'EXTERNO')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' AuditaBaseDados is called with the table name and cFrameWorkCarregaColunas. The Then
		' branch is empty, so the RMIP2 table and its key are built only when the call returns
		' False for that name. Every RMIP2 table below follows the same pattern.
		If AuditaBaseDados("GP", "RMIP2GrauInstrucao", " ", " ", cFrameWorkCarregaColunas) Then
		Else
			' RMIP2GrauInstrucao pairs cdGrauInstrucao with cdGrauInstrucaoRMIP. The key on the
			' first column allows at most one pairing per cdGrauInstrucao, and the second column
			' may be NULL. No rows are seeded, so the table starts empty.
			glbSQL = "CREATE TABLE RMIP2GrauInstrucao ("
			glbSQL = glbSQL & "cdGrauInstrucao SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdGrauInstrucaoRMIP SMALLINT)"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
			
			glbSQL = "ALTER TABLE RMIP2GrauInstrucao WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_RMIP2GrauInstrucao PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdGrauInstrucao)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		End If
		
		
		' Same conditional build for RMIP2EstadoCivil: the CREATE and its key run only when
		' AuditaBaseDados returns False.
		If AuditaBaseDados("GP", "RMIP2EstadoCivil", " ", " ", cFrameWorkCarregaColunas) Then
		Else
			' Keyed on cdEstadoCivil alone, so each cdEstadoCivil holds one cdEstadoCivilRMIP
			' value. That value may be NULL because its column is not declared NOT NULL.
			glbSQL = "CREATE TABLE RMIP2EstadoCivil ("
			glbSQL = glbSQL & "cdEstadoCivil SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdEstadoCivilRMIP SMALLINT)"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
			
			glbSQL = "ALTER TABLE RMIP2EstadoCivil WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_RMIP2EstadoCivil PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdEstadoCivil)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		End If
		
		' Unlike RMIP2EstadoCivil, this description table has no AuditaBaseDados check in front of
		' it. An existing table is left to the error handler when the CREATE is rejected.
		glbSQL = "CREATE TABLE RMIPEstadoCivil ("
		glbSQL = glbSQL & "cdEstadoCivil SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsEstadoCivil VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPEstadoCivil WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPEstadoCivil PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdEstadoCivil)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' Seven codes, 1 to 7, are seeded with one INSERT each. A duplicate on a rerun therefore
		' fails only its own row and the remaining inserts still run.
		glbSQL = " INSERT INTO RMIPEstadoCivil (cdEstadocivil,dsEstadoCivil)"
		glbSQL = glbSQL & " values (1,'Solteiro')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPEstadoCivil (cdEstadocivil,dsEstadoCivil)"
		glbSQL = glbSQL & " values (2,'Casado')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPEstadoCivil (cdEstadocivil,dsEstadoCivil)"
		glbSQL = glbSQL & " values (3,'Viúvo')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPEstadoCivil (cdEstadocivil,dsEstadoCivil)"
		glbSQL = glbSQL & " values (4,'Divorciado')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPEstadoCivil (cdEstadocivil,dsEstadoCivil)"
		glbSQL = glbSQL & " values (5,'Amasiado')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPEstadoCivil (cdEstadocivil,dsEstadoCivil)"
		glbSQL = glbSQL & " values (6,'Separado')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPEstadoCivil (cdEstadocivil,dsEstadoCivil)"
		glbSQL = glbSQL & " values (7,'Desquitado')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		
		' Built only when AuditaBaseDados returns False. The second column is named
		' cdMotivoAfastRMIP rather than following the full cdMotivoAfastamento pattern, and code
		' reading this table must use that exact name.
		If AuditaBaseDados("GP", "RMIP2MotivoAfastamento", " ", " ", cFrameWorkCarregaColunas) Then
		Else
			glbSQL = "CREATE TABLE RMIP2MotivoAfastamento ("
			glbSQL = glbSQL & "cdMotivoAfastamento SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdMotivoAfastRMIP SMALLINT)"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
			
			glbSQL = "ALTER TABLE RMIP2MotivoAfastamento WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_RMIP2MotivoAfastamento PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdMotivoAfastamento)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		End If
		
		' This description table keys on cdAfastamento, while RMIP2MotivoAfastamento uses
		' cdMotivoAfastamento. A join between the two has to name both columns explicitly.
		glbSQL = "CREATE TABLE RMIPMotivoAfastamento ("
		glbSQL = glbSQL & "cdAfastamento SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsAfastamento VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPMotivoAfastamento WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPMotivoAfastamento PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdAfastamento)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' The seeded codes are 2, 3, 4 and 99. There is no code 1, so a lookup for 1 in this table
		' finds no description.
		glbSQL = " INSERT INTO RMIPMotivoAfastamento (cdAfastamento,dsAfastamento)"
		glbSQL = glbSQL & " values (2,'Afastado')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPMotivoAfastamento (cdAfastamento,dsAfastamento)"
		glbSQL = glbSQL & " values (3,'A disposição com ônus')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPMotivoAfastamento (cdAfastamento,dsAfastamento)"
		glbSQL = glbSQL & " values (4,'A disposição sem ônus')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPMotivoAfastamento (cdAfastamento,dsAfastamento)"
		glbSQL = glbSQL & " values (99,'Outros')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' RMIPVinculo gets codes 1 to 5, with 5 labelled Outros. Its pairing table RMIP2Vinculo is
		' built further down and starts empty.
		glbSQL = "CREATE TABLE RMIPVinculo ("
		glbSQL = glbSQL & "cdVinculo SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsVinculo VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPVinculo WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPVinculo PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdVinculo)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPVinculo (cdVinculo, dsVinculo)"
		glbSQL = glbSQL & " values (1,'Estatutário')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPVinculo (cdVinculo, dsVinculo)"
		glbSQL = glbSQL & " values (2,'CLT')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPVinculo (cdVinculo, dsVinculo)"
		glbSQL = glbSQL & " values (3,'Cargo em comissão')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPVinculo (cdVinculo, dsVinculo)"
		glbSQL = glbSQL & " values (4,'Contrato Administrativo')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPVinculo (cdVinculo, dsVinculo)"
		glbSQL = glbSQL & " values (5,'Outros')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		
		' Built only when AuditaBaseDados returns False. The key on cdVinculo allows one
		' cdVinculoRMIP per cdVinculo.
		If AuditaBaseDados("GP", "RMIP2Vinculo", " ", " ", cFrameWorkCarregaColunas) Then
		Else
			glbSQL = "CREATE TABLE RMIP2Vinculo ("
			glbSQL = glbSQL & "cdVinculo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdVinculoRMIP SMALLINT)"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
			
			glbSQL = "ALTER TABLE RMIP2Vinculo WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_RMIP2Vinculo PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdVinculo)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		End If
		
		
		' RMIPNivelEscolad gets three codes, 1 to 3, keyed on cdNivel.
		glbSQL = "CREATE TABLE RMIPNivelEscolad ("
		glbSQL = glbSQL & "cdNivel SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsNivel VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPNivelEscolad WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPNivelEscolad PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdNivel)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPNivelEscolad (cdNivel, dsNivel)"
		glbSQL = glbSQL & " values (1,'Profissional de nível Superior')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPNivelEscolad (cdNivel, dsNivel)"
		glbSQL = glbSQL & " values (2,'Nível Médio Profissionalizante')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPNivelEscolad (cdNivel, dsNivel)"
		glbSQL = glbSQL & " values (3,'Apoio/Operacional')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		
		' The pairing columns here are cdNivelEscolad and cdNivelEscoladRMIP, while the
		' description table above keys on cdNivel. The names differ even though both tables hold
		' level codes.
		If AuditaBaseDados("GP", "RMIP2NivelEscolad", " ", " ", cFrameWorkCarregaColunas) Then
		Else
			glbSQL = "CREATE TABLE RMIP2NivelEscolad ("
			glbSQL = glbSQL & "cdNivelEscolad SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdNivelEscoladRMIP SMALLINT)"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
			
			glbSQL = "ALTER TABLE RMIP2NivelEscolad WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_RMIP2NivelEscolad PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdNivelEscolad)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		End If
		
		' RMIP2Localizacao is created before RMIPLocalizacao. No foreign key links any of these
		' tables, so the creation order between a pairing table and its description table does not
		' matter.
		If AuditaBaseDados("GP", "RMIP2Localizacao", " ", " ", cFrameWorkCarregaColunas) Then
		Else
			glbSQL = "CREATE TABLE RMIP2Localizacao ("
			glbSQL = glbSQL & "cdLocalizacao SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdLocalizacaoRMIP SMALLINT)"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
			
			glbSQL = "ALTER TABLE RMIP2Localizacao WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_RMIP2Localizacao PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdLocalizacao)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		End If
		
		glbSQL = "CREATE TABLE RMIPLocalizacao ("
		glbSQL = glbSQL & "cdLocalizacao SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsLocalizacao VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' This key statement is the only supCreateRecordset call whose result is tested.
		glbSQL = "ALTER TABLE RMIPLocalizacao WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPLocalizacao PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdLocalizacao)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		
		' When the call returns False on the DAO platform, the TableDefs collection of glbDatabase
		' is refreshed, which in DAO rereads the table list from the database. The result is not
		' tested on other platforms and nothing extra happens there.
		If supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma) Then
		Else
			If glbPlataforma = modSUSQL.PlataformaDAO Then
				glbDatabase.TableDefs.Refresh()
			End If
		End If
		
		' Seeds the two location codes, 1 and 2. Both inserts run after the key step, so a rerun
		' rejects them as duplicates instead of adding copies.
		glbSQL = " INSERT INTO RMIPLocalizacao (cdLocalizacao,dsLocalizacao)"
		glbSQL = glbSQL & " values (1,'Paraná e Região')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPLocalizacao (cdLocalizacao,dsLocalizacao)"
		glbSQL = glbSQL & " values (2,'Outros Municípios e Estados')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' RMIPIndBaseCalculo holds the four codes 1 to 4 seeded below. RMIPVerbasProcesso has a
		' required cdBaseCalculo column, but no foreign key declared here ties it to these codes.
		glbSQL = "CREATE TABLE RMIPIndBaseCalculo ("
		glbSQL = glbSQL & "cdIndBase SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsIndBase VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPIndBaseCalculo WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPIndBaseCalculo PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdIndBase)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPIndBaseCalculo (cdIndBase,dsIndBase)"
		glbSQL = glbSQL & " values (1,'Não Compõe  para base de cálculo')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPIndBaseCalculo (cdIndBase,dsIndBase)"
		glbSQL = glbSQL & " values (2,'Sim, Compõe para contribuição previdencária')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPIndBaseCalculo (cdIndBase,dsIndBase)"
		glbSQL = glbSQL & " values (3,'Não, por decisão liminar')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPIndBaseCalculo (cdIndBase,dsIndBase)"
		glbSQL = glbSQL & " values (4,'Não, em gozo de Abono de permanência')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "CREATE TABLE RMIPTipoProcesso ("
		glbSQL = glbSQL & "cdTipoProcesso SMALLINT NOT NULL,"
		glbSQL = glbSQL & "dsTipoProcesso VARCHAR(50))"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = "ALTER TABLE RMIPTipoProcesso WITH NOCHECK ADD"
		glbSQL = glbSQL & " CONSTRAINT PK_RMIPTipoProcesso PRIMARY KEY CLUSTERED"
		glbSQL = glbSQL & "(cdTipoProcesso)"
		glbSQL = glbSQL & " ON [PRIMARY]"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUFAILONERROR + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		glbSQL = " INSERT INTO RMIPTipoProcesso (cdTipoProcesso,dsTipoProcesso)"
		glbSQL = glbSQL & " values (0,'Todos')"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
		' CriaTabelas2 runs after every table above has been created and before the orphan
		' cleanup. Any RMIPVerbas rows present when it returns are therefore checked against
		' RMIPColunas as well.
		Call CriaTabelas2()
		
		' Apaga todos as verbas que perderam o vinculo com as colunas de verbas do Rh+
		glbSQL = "DELETE from rmipverbas"
		' The correlated NOT EXISTS keeps an RMIPVerbas row only if RMIPColunas has a row with the
		' same cdColuna. For example, with codes 1 to 12 and 21 to 26 present, a row with cdColuna
		' 9 stays, while rows with cdColuna 15 or 30 are deleted. If RMIPColunas were empty
		' because its rebuild failed, every RMIPVerbas row would be removed.
		glbSQL = glbSQL & " WHERE not exists (select * from rmipcolunas where rmipverbas.cdcoluna = rmipcolunas.cdcoluna)"
		Call supCreateRecordset(glbSQL, SUOPENSNAPSHOT + SUCONSISTENTREAD + SUREADONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TableTypes.RecordSet, glbPlataforma)
		
	End Sub
End Class
