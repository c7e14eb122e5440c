' Copies one company's SQL Server database into a fresh database for a destination company, then
' links the copy into that company's local Access file. The function first reads sysprocesses. It
' refuses to go on if another host is connected to the destination database, and it kills this
' host's own sessions there. It then drops and recreates the destination and copies each user
' table with SELECT INTO. Default constraints, primary keys, unique constraints, indexes and
' foreign keys are then rebuilt from catalog queries, the tables are attached to gpcetil.mdb, and
' the Empresa row is updated. The table names and ids gathered into locTabelas drive every later
' pass, so that array must be filled before the copy and constraint loops.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Enums
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.DAOEnums
Imports System.Data.Odbc

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUEnum
Imports SULibrary.modSUSQL

Imports SUControls
Imports SUControls.modSUControlsEnums
Imports SUControls.modSUControlsStruct
Imports SUControls.modSUControls

Partial Public Class clrGeracaoEmpresa
	Inherits SUControlador

	''' <summary>
	''' POrigem and PDestino are company codes that TraduzBancoDadosINI turns into database names,
	''' and POpcao "INSTALA" makes table copying selective. The result is preset to True. It becomes
	''' False only when CREATE DATABASE fails or the Orestauracao label runs, so the early exits for
	''' a busy database or a failed open also return True.
	''' </summary>
	Private Function CriaBancoSql(ByVal POrigem As Object, ByVal PDestino As Object, ByVal POpcao As Object) As Short
		Dim rsTabela As DAORecordset
		Dim lfBanco As DAODatabase
		Dim rsQuery As DAORecordset
		Dim rsRegistro As DAORecordset
		Dim lsQry As String = ""
		Dim lsBancoEmpr As String = ""
		Dim lsBancoEmprD As String = ""
		Dim lsChavePrimaria As String = ""
		Dim lsColuna As String = ""
		Dim lsColuna_referenciada As String = ""
		Dim liTabelas As Short
		Dim lfBancoLocal As DAODatabase
		Dim lsTabelaReferenciada As String = ""

		CriaBancoSql = True

		' With this pair, error trapping is off afterwards, and Orestauracao is reached only
		' through the explicit GoTo statements below.
		On Error GoTo Orestauracao
		On Error GoTo 0

		lsBancoEmpr = TraduzBancoDadosINI(POrigem, "")
		lsBancoEmprD = TraduzBancoDadosINI(PDestino, "")

		' @@spid identifies this connection, so the single row gives the host name of the current
		' workstation, used to tell its sessions from other users'.
		lsQry = "SELECT spid, " & _
				"hostname " & _
				"FROM master.dbo.sysprocesses " & _
				"WHERE hostname <> '' and spid = (select @@spid)"

		If Not supCreateRecordset(lsQry, 0, glbDatabase, glbDataBaseODBC, snapTYPE_SNAPSHOT, glbPlataforma, rsQuery) Then
			GoTo Orestauracao
		End If

		lsQry = "SELECT spid, " & _
				"hostname, " & _
				"master.dbo.sysdatabases.name " & _
				"FROM master.dbo.sysprocesses, master.dbo.sysdatabases " & _
				"WHERE hostname <> ''"

		' Sessions in the destination database from any other host. One row is enough to block the
		' operation.
		lsQry = lsQry & " and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid and master.dbo.sysdatabases.name = '" & lsBancoEmprD & "' and hostname <> '" & rsQuery("HostName").Value & "'"

		If Not supCreateRecordset(lsQry, 0, glbDatabase, glbDataBaseODBC, snapTYPE_SNAPSHOT, glbPlataforma, rsRegistro) Then
			rsQuery.Close()
			GoTo Orestauracao
		End If

		' The result stays True here because it was preset at the start.
		If Not rsRegistro.EOF Then
			supSMsgBox("Existe mais de um usuário utilizando esta empresa.", vbExclamation)
			supVoltaCampo(grdSelecionaEmpresa)
			rsQuery.Close()
			rsRegistro.Close()
			Exit Function
		End If

		rsRegistro.Close()

		lsQry = "SELECT spid, " & _
				"hostname, " & _
				"master.dbo.sysdatabases.name " & _
				"FROM master.dbo.sysprocesses, master.dbo.sysdatabases " & _
				"WHERE hostname <> ''"

		' Sessions in the destination database from this same host, which are killed below so the
		' drop can proceed.
		lsQry = lsQry & " and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid and master.dbo.sysdatabases.name = '" & lsBancoEmprD & "' and hostname = '" & rsQuery("HostName").Value & "'"

		If Not supCreateRecordset(lsQry, 0, glbDatabase, glbDataBaseODBC, snapTYPE_SNAPSHOT, glbPlataforma, rsRegistro) Then
			rsQuery.Close()
			GoTo Orestauracao
		Else
			GoTo CarregaDados
		End If

' RemoveUsuario and CarregaDados form a loop: control enters at CarregaDados, so an empty
' recordset kills nothing. Otherwise each row's spid gets a KILL before moving to the next row.
RemoveUsuario:

		lsQry = "Kill " & rsRegistro("spid").Value
		If Not supCreateRecordset(lsQry, 0, glbDatabase, glbDataBaseODBC, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
		End If
		rsRegistro.MoveNext()

CarregaDados:
		If Not rsRegistro.EOF Then
			GoTo RemoveUsuario
		End If

		rsRegistro.Close()
		rsQuery.Close()

		lblAviso.Caption = "Aguarde... Verificando se a base de dados " & lsBancoEmprD & " existe"

		' Upper-casing both sides makes the existence check case-insensitive. With no recordset
		' argument, the result is read from glbSnapShot.
		lsQry = "select * " & _
				"from master.dbo.sysdatabases " & _
				"where upper(name) = '" & UCase(lsBancoEmprD) & "'"

		If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_SNAPSHOT, glbPlataforma) Then
		End If

		' The existing database is dropped so that CREATE DATABASE below starts from an empty one.
		If Not glbSnapShot.EOF Then
			lblAviso.Caption = "Aguarde... Deletando a base de dados " & lsBancoEmprD
			lsQry = "drop database " & lsBancoEmprD
			If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
			End If
		End If

		glbSnapShot.Close()

		lblAviso.Caption = "Aguarde... Criando a base de dados " & lsBancoEmprD
		lsQry = "Create database " & lsBancoEmprD

		If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
			CriaBancoSql = False
			Exit Function
		End If

		' The connection is opened twice, with a workspace created in between, and the second open
		' replaces lfBanco. QueryTimeout 0 removes the DAO time limit so long copies are not cut
		' off.
		If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(lsBancoEmprD), "ODBC", lfBanco) Then
			Exit Function
		End If

		lfBanco.QueryTimeout = 0

		DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)

		If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(lsBancoEmprD), "ODBC", lfBanco) Then
			Exit Function
		End If

		lfBanco.QueryTimeout = 0

		' Sets the session language on the new-database connection before any data is copied
		' through it.
		lsQry = "SET LANGUAGE us_english"
		If Not supCreateRecordset(lsQry, 128, glbDataBaseEmpresa, lfBanco, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
		End If

		lblAviso.Caption = "Aguarde... Selecionando as tabelas."

		' Lists the source database's user tables (xtype 'U') by name. The destination's tables
		' are created from this list.
		lsQry = "Select * from " & lsBancoEmpr & ".dbo.sysobjects " & _
				"where xtype = 'U' " & _
				"Order by Name"

		If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_SNAPSHOT, glbPlataforma, rsTabela) Then
		End If

		' Index 0 is left unused and entries start at 1, which is why every later loop runs from 1
		' to UBound. campo1 holds the table name and campo2 its source object id.
		ReDim locTabelas(0)

		' MoveLast then MoveFirst walks the snapshot end to end before reading it from the top.
		rsTabela.MoveLast(0)
		rsTabela.MoveFirst()

		While Not rsTabela.EOF
			lblAviso.Caption = "Aguarde... Selecionando tabela " & rsTabela("Name").Value

			ReDim Preserve locTabelas(UBound6(locTabelas, 1) + 1)

			locTabelas(UBound6(locTabelas, 1)).campo1 = rsTabela("Name").Value
			locTabelas(UBound6(locTabelas, 1)).campo2 = rsTabela("ID").Value

			rsTabela.MoveNext()
		End While

		rsTabela.Close()

		lblAviso.Caption = "Aguarde... Criando as tabelas."

		' Under INSTALA, a table copies its rows only when IncluiDados returns non-zero for its
		' upper-cased name. Otherwise TOP 0 creates the empty structure. Any other option copies
		' every table with its data.
		Dim lslista As String() = CarregaTabelas()

		For liTabelas = 1 To UBound6(locTabelas, 1)

			DoEvents6()

			lblAviso.Caption = "Aguarde... Criando tabela " & locTabelas(liTabelas).campo1

			If POpcao = "INSTALA" Then
				If IncluiDados(UCase(locTabelas(liTabelas).campo1), (lslista)) <> 0 Then
					lsQry = "Select * into " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " from " & lsBancoEmpr & ".dbo." & locTabelas(liTabelas).campo1
				Else
					lsQry = "Select top 0 * into " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " from " & lsBancoEmpr & ".dbo." & locTabelas(liTabelas).campo1
				End If
			Else
				lsQry = "Select * into " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " from " & lsBancoEmpr & ".dbo." & locTabelas(liTabelas).campo1
			End If
			' SELECT INTO creates columns and rows but no constraints or indexes, which is why the
			' passes below rebuild them.
			If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, lfBanco, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
			End If
		Next liTabelas

		' Resume Next lets one failing default constraint leave the remaining tables to be
		' processed.
		On Error Resume Next

		lblAviso.Caption = "Aguarde... Criando os constraints de valores default"

		For liTabelas = 1 To UBound6(locTabelas, 1)

			DoEvents6()

			lblAviso.Caption = "Aguarde... Selecionando constraints tabela " & locTabelas(liTabelas).campo1

			' Joins the source's default objects (xtype 'D') owned by this table (parent_obj
			' equals campo2) to their text in syscomments and to the column whose cdefault points
			' at them. Each row re-adds the same-named default on the destination.
			lsQry = "select " & lsBancoEmpr & ".dbo.sysobjects.name, " & lsBancoEmpr & ".dbo.syscolumns.name as NomeDaColuna, " & lsBancoEmpr & ".dbo.syscomments.text"
			lsQry = lsQry & " from " & lsBancoEmpr & ".dbo.syscomments, " & lsBancoEmpr & ".dbo.sysobjects , " & lsBancoEmpr & ".dbo.syscolumns"
			lsQry = lsQry & " where " & lsBancoEmpr & ".dbo.sysobjects.xtype = 'D'"
			lsQry = lsQry & " and " & lsBancoEmpr & ".dbo.sysobjects.id = " & lsBancoEmpr & ".dbo.syscomments.id"
			lsQry = lsQry & " and " & lsBancoEmpr & ".dbo.sysobjects.parent_obj = " & locTabelas(liTabelas).campo2
			lsQry = lsQry & " and " & lsBancoEmpr & ".dbo.sysobjects.id = " & lsBancoEmpr & ".dbo.syscolumns.cdefault"

			If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_SNAPSHOT, glbPlataforma) Then
			End If

			Do While Not glbSnapShot.EOF
				lblAviso.Caption = "Aguarde...Constraint Tabela: " & locTabelas(liTabelas).campo1 & " Campo: " & glbSnapShot("NomeDaColuna").Value

				lsQry = "ALTER TABLE " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " ADD CONSTRAINT "
				lsQry = lsQry & glbSnapShot("Name").Value & " DEFAULT " & glbSnapShot("Text").Value & " FOR " & glbSnapShot("NomeDaColuna").Value

				If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
				End If

				glbSnapShot.MoveNext()
			Loop

			glbSnapShot.Close()
		Next liTabelas

		On Error GoTo Orestauracao
		On Error GoTo 0

		lblAviso.Caption = "Aguarde... Criando PKs."

		' Errors are again skipped so every table gets its keys and indexes attempted.
		On Error Resume Next

		lblAviso.Caption = "Aguarde... Criando constraints."

		For liTabelas = 1 To UBound6(locTabelas, 1)

			lblAviso.Caption = "Aguarde... Criando referencias para a tabela " & locTabelas(liTabelas).campo1

			' This catalog query is not prefixed with a database name, so it reads the database
			' the glbDatabaseEmpresaODBC connection is in. Ordering by index name and then
			' key_ordinal keeps each index's columns together and in key order.
			lsQry = "          SELECT sys.indexes.name,"
			lsQry = lsQry + "        sys.indexes.is_primary_key,"
			lsQry = lsQry + "        sys.indexes.is_unique_constraint,"
			lsQry = lsQry + "        (sys.columns.name) as NomeDaColuna "
			lsQry = lsQry + " FROM   sys.tables"
			lsQry = lsQry + "     INNER JOIN sys.columns        ON ( sys.columns.object_id = sys.tables.object_id )"
			lsQry = lsQry + "     INNER JOIN sys.indexes        ON ( sys.indexes.object_id = sys.tables.object_id )"
			lsQry = lsQry + "     INNER JOIN sys.index_columns  ON ( sys.index_columns.object_id = sys.tables.object_id"
			lsQry = lsQry + "             AND sys.index_columns.column_id = sys.columns.column_id "
			lsQry = lsQry + "             AND sys.index_columns.index_id = sys.indexes.index_id)"
			lsQry = lsQry & " WHERE  sys.tables.name = """ & supDuplicaAspas(locTabelas(liTabelas).campo1) & """"
			lsQry = lsQry + " ORDER  BY sys.indexes.name,"
			lsQry = lsQry + "           sys.index_columns.key_ordinal"

			If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_SNAPSHOT, glbPlataforma, rsTabela) Then
			End If

			If Not rsTabela.EOF Then
				rsTabela.MoveLast(0)
				If Err.Number > 0 Then
					MsgBox6(ErrorToString(), MsgBoxStyle.OkOnly, Nothing)
				End If
				rsTabela.MoveFirst()
				If Err.Number > 0 Then
					MsgBox6(ErrorToString(), MsgBoxStyle.OkOnly, Nothing)
				End If
			End If

			If Not rsTabela.EOF Then
				' The first row of each index decides the statement: a clustered primary key added
				' WITH NOCHECK, a UNIQUE constraint, or otherwise a plain CREATE INDEX.
				If rsTabela("is_Primary_key").Value Then
					lsQry = "ALTER TABLE " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " WITH NOCHECK ADD"
					lsQry = lsQry & " CONSTRAINT [" & rsTabela("Name").Value & "]" & " PRIMARY KEY CLUSTERED"
				ElseIf rsTabela("is_unique_constraint").Value Then
					lsQry = "ALTER TABLE " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " ADD"
					lsQry = lsQry & " CONSTRAINT [" & rsTabela("Name").Value & "]" & " UNIQUE "
				ElseIf Not rsTabela("is_Primary_key").Value And Not rsTabela("is_unique_constraint").Value Then
					lsQry = "Create Index "
					lsQry = lsQry & rsTabela("Name").Value
					lsQry = lsQry & " ON " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1
				End If

				lsQry = lsQry & " ("

				lsChavePrimaria = rsTabela("Name").Value

				' Each row appends "column,". When the index name changes, the pending statement
				' is closed and run, and a new one is started. Example: columns X and Y give
				' "(X,Y,", then adding ")" gives "(X,Y,)", and cutting at ",)" leaves "(X,Y)".
				Do While Not rsTabela.EOF

					DoEvents6()

					If lsChavePrimaria <> rsTabela("Name").Value Then
						lsQry = lsQry & ")"
						lsQry = Mid(lsQry, 1, InStr(lsQry, ",)") - 1) & ")"

						If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
						End If

						If Err.Number > 0 Then
							MsgBox6(ErrorToString(), MsgBoxStyle.OkOnly, Nothing)
						End If

						If rsTabela("is_Primary_key").Value Then
							lsQry = "ALTER TABLE " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " WITH NOCHECK ADD"
							lsQry = lsQry & " CONSTRAINT [" & rsTabela("Name").Value & "]" & " PRIMARY KEY CLUSTERED"
						ElseIf rsTabela("is_unique_constraint").Value Then
							lsQry = "ALTER TABLE " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1 & " ADD"
							lsQry = lsQry & " CONSTRAINT [" & rsTabela("Name").Value & "]" & " UNIQUE "
						ElseIf Not rsTabela("is_Primary_key").Value And Not rsTabela("is_unique_constraint").Value Then
							lsQry = "Create Index "
							lsQry = lsQry & rsTabela("Name").Value
							lsQry = lsQry & " ON " & lsBancoEmprD & ".dbo." & locTabelas(liTabelas).campo1
						End If
						lsQry = lsQry & " ("
						lsChavePrimaria = rsTabela("Name").Value
					End If

					lsQry = lsQry & rsTabela("NomeDaColuna").Value & ","
					rsTabela.MoveNext()

				Loop

				' The last index has no following name change, so its statement is finished and
				' run after the loop.
				rsTabela.Close()
				lsQry = lsQry & ")"
				lsQry = Mid(lsQry, 1, InStr(lsQry, ",)") - 1) & ")"

				If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
				End If
			End If

			' Any error is shown for this table, and Resume Next carries on to the next one.
			If Err.Number > 0 Then
				MsgBox6(ErrorToString(), MsgBoxStyle.OkOnly, Nothing)
			End If
		Next liTabelas

		On Error Resume Next

		lblAviso.Caption = "Aguarde... Criando constraints."

		lsColuna = ""
		lsColuna_referenciada = ""

		For liTabelas = 1 To UBound6(locTabelas, 1)

			lblAviso.Caption = "Aguarde... Criando referencias para a tabela " & locTabelas(liTabelas).campo1

			' One row per column pair of each foreign key on the table. Columns are gathered only
			' from rows whose FK_NOME matches the first row's.
			lsQry = "          SELECT  "
			lsQry += "   obj.name  AS FK_NOME, "
			lsQry += "   sch.name  AS schema_name, "
			lsQry += "   tab1.name AS tabela, "
			lsQry += "   col1.name AS coluna, "
			lsQry += "   tab2.name AS tabela_referenciada, "
			lsQry += "   col2.name AS coluna_referenciada "
			lsQry += " FROM sys.foreign_key_columns fkc "
			lsQry += "   INNER JOIN sys.objects obj    ON obj.object_id = fkc.constraint_object_id "
			lsQry += "   INNER JOIN sys.tables tab1    ON tab1.object_id = fkc.parent_object_id "
			lsQry += "   INNER JOIN sys.schemas sch    ON tab1.schema_id = sch.schema_id "
			lsQry += "   INNER JOIN sys.columns col1   ON col1.column_id = parent_column_id AND col1.object_id = tab1.object_id "
			lsQry += "   INNER JOIN sys.tables tab2    ON tab2.object_id = fkc.referenced_object_id "
			lsQry += "   INNER JOIN sys.columns col2   ON col2.column_id = referenced_column_id AND col2.object_id = tab2.object_id "
			lsQry += " WHERE tab1.name = """ & supDuplicaAspas(locTabelas(liTabelas).campo1) & """"

			If Not supCreateRecordset(lsQry, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_SNAPSHOT, glbPlataforma, rsTabela) Then
			End If

			If Not rsTabela.EOF Then
				lsChavePrimaria = rsTabela("FK_NOME").Value
				lsTabelaReferenciada = rsTabela("tabela_referenciada").Value

				Do While Not rsTabela.EOF

					DoEvents6()

					If lsChavePrimaria = rsTabela("FK_NOME").Value Then
						lsColuna = lsColuna & "[" & rsTabela("Coluna").Value & "],"
						lsColuna_referenciada = lsColuna_referenciada & "[" & rsTabela("coluna_referenciada").Value & "],"
					End If

					rsTabela.MoveNext()
				Loop

				' Strips the trailing comma, for example "[A],[B]," becomes "[A],[B]", so each
				' list fits inside the parentheses.
				lsColuna = Trim(lsColuna)
				lsColuna_referenciada = Trim(lsColuna_referenciada)

				If Len6(lsColuna) > 0 Then
					If Right(Trim(lsColuna), 1) = "," Then
						lsColuna = Left(lsColuna, Len6(lsColuna) - 1)
					End If
				End If

				If Len6(lsColuna_referenciada) > 0 Then
					If Right(Trim(lsColuna_referenciada), 1) = "," Then
						lsColuna_referenciada = Left(lsColuna_referenciada, Len6(lsColuna_referenciada) - 1)
					End If
				End If

				' The placeholders are filled with the bracketed column lists once the statement
				' text is built, and both table references point at the destination database.
				lsQry = "ALTER TABLE [" & lsBancoEmprD & "].[dbo].[" & locTabelas(liTabelas).campo1 & "] ADD "
				lsQry = lsQry & " CONSTRAINT [" & lsChavePrimaria & "] "
				lsQry = lsQry & " FOREIGN KEY (###LISTA_COLUNAS_ORIGEM###) "
				lsQry = lsQry & " REFERENCES [" & lsBancoEmprD & "].[dbo].[" & lsTabelaReferenciada & "] (###LISTA_COLUNAS_DESTINO###)"

				lsQry = Replace(lsQry, "###LISTA_COLUNAS_ORIGEM###", lsColuna)
				lsQry = Replace(lsQry, "###LISTA_COLUNAS_DESTINO###", lsColuna_referenciada)

				If Not supCreateRecordset(lsQry, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
				End If

				' Lists are reset so the next table's foreign key starts empty.
				lsColuna = ""
				lsColuna_referenciada = ""
			End If
		Next liTabelas

		rsTabela.Close()

		' The path ends in a four-digit code folder. For example, with PDestino 7 and
		' glbPathDatabase "C:\Dados", it gives "C:\Dados\0007\gpcetil.mdb". A backslash is added
		' only when the path lacks one.
		LocCaminho = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(PDestino, "0000", 0, 0) & "\gpcetil.mdb"
		lfBancoLocal = DBEngine6.OpenDatabase(LocCaminho, True, False, Nothing)

		lblAviso.Caption = "Aguarde... Anexando as tabelas."

		On Error Resume Next

		' Each copied table is linked from the local Access database to the new SQL Server
		' database. Failures are ignored under Resume Next.
		For liTabelas = 1 To UBound6(locTabelas, 1)
			lblAviso.Caption = "Aguarde... Conectando tabela " & locTabelas(liTabelas).campo1
			If Not GPsupAnexaTabelaODBC(lfBancoLocal, lfBanco, locTabelas(liTabelas).campo1, True, 0, lsBancoEmprD) Then
			End If
		Next liTabelas

		' Clears dt_envio on every row of the copied ESOCIAL_EVENTOCARGAINICIAL table.
		lsQry = "UPDATE  " & lsBancoEmprD & ".dbo.ESOCIAL_EVENTOCARGAINICIAL SET dt_envio = null"

		If Not supCreateRecordset(lsQry, 0, lfBancoLocal, lfBanco, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
		End If

		On Error GoTo Orestauracao

		' A blank destination name changes only the code (PDestino 12 gives "CdEmpresa = 12").
		' Otherwise the name fields are also set, with embedded quotes doubled by supDuplicaAspas.
		If txtNmEmpresaDestino.Text = "" Then
			lsQry = "UPDATE  " & lsBancoEmprD & ".dbo.Empresa SET "
			lsQry = lsQry & "CdEmpresa = " & PDestino
		Else
			lsQry = "UPDATE " & lsBancoEmprD & ".dbo.Empresa SET "
			lsQry = lsQry & "CdEmpresa = " & PDestino
			lsQry = lsQry & ",nmEmpresa = " & """" & supDuplicaAspas(txtNmEmpresaDestino.Text) & """"
			lsQry = lsQry & ",naEmpresa = " & """" & supDuplicaAspas(txtNaEmpresaDestino.Text) & """"
		End If

		If Not supCreateRecordset(lsQry, 0, lfBancoLocal, lfBanco, snapTYPE_CHANGEABLE_CURSOR, glbPlataforma) Then
		End If

		' Keeps the new database's connection in glfBancoEmpresaODBC for code that runs after this
		' function.
		glfBancoEmpresaODBC = lfBanco

		Exit Function

' Shows the current error text and reports failure. It is reached from the explicit jumps after
' failed session queries.
Orestauracao:
		MsgBox6(ErrorToString(), MsgBoxStyle.OkOnly, Nothing)

		CriaBancoSql = False
	End Function

End Class
