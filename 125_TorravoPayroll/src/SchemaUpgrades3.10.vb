' Adds two columns to every company database listed in RolEmpresas. For each company it changes
' into the company's numbered folder, resolves the database name and confirms it exists in
' master.dbo.sysdatabases. It then opens an ODBC connection and points the global company handles
' at it, so the schema statements run against that company. The global handles are saved before
' the loop and restored after it.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades3
	
	Private Sub AtualizaCampos2006()
		Dim oldDatabaseODBC As DAODatabase
		Dim newDatabase As DAODatabase
		Dim newDatabaseODBC As DAODatabase
		Dim snap As DAORecordset
		On Error Resume Next
		Err.Number = 0
		Dim oldDatabase As DAODatabase
		' The saved handles are put back at the end, because the loop overwrites these globals for
		' each company.
		oldDatabase = glbDataBaseEmpresa
		If glbPlataforma <> ModPlataforma.paAccess Then
			oldDatabaseODBC = glbDatabaseEmpresaODBC
		End If
		glbSQL = "Select * from RolEmpresas "
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSnapShot, glbPlataforma, snap) Then
			Exit Sub
		End If
		If Not snap.EOF Then
			Do While Not snap.EOF
				Dim iEmpresa As Short
				iEmpresa = CShort(snap("CdEmpresa").Value)
				On Error Resume Next
				If Err.Number <> 0 Then
					GoTo proximaEmpresa
				Else
					' The code is zero-padded to four digits, and a backslash is added only when
					' the path lacks one. For example, CdEmpresa 7 with path C:\Dados gives
					' C:\Dados\0007.
					ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(iEmpresa, "0000"))
				End If
				If Err.Number <> 0 Then
					GoTo proximaEmpresa
				End If
				glbItemSelect = TraduzBancoDadosINI(iEmpresa, "")
				' Single quotes are doubled to keep the name a valid SQL literal, and both sides
				' are uppercased so the match ignores case.
				glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
				If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
					Exit Sub
				End If
				' If no database with that name exists, the company is skipped.
				If glbSnapShot.EOF Then
					glbSnapShot.Close()
					newDatabase.Close()
					GoTo proximaEmpresa
				Else
					glbSnapShot.Close()
					Call VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
					If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", newDatabaseODBC) Then
						Exit Sub
					End If
					newDatabaseODBC.QueryTimeout = 0
					' The ALTER and UPDATE calls below run against these globals, so they must
					' point at this company's connection first.
					glbDataBaseEmpresa = newDatabase
					If glbPlataforma <> ModPlataforma.paAccess Then
						glbDatabaseEmpresaODBC = newDatabaseODBC
					End If
					If Err.Number = 0 Then
						
						' The column is added only when AuditaBaseDados_AuditaDB returns False.
						' Existing null values are then set to 0.
						If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "nrCNPJCentralizadora", " ", 0) Then
							glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCNPJCentralizadora DOUBLE"
							Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSQL, glbPlataforma)
							
							glbSQL = "UPDATE InstalacaoRais set nrCNPJCentralizadora = 0"
							glbSQL = glbSQL & " where nrCNPJCentralizadora is null"
							Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSQL, glbPlataforma)
						End If
						
						If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "inSindicalizado", " ", 0) Then
							glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN inSindicalizado INTEGER"
							Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSQL, glbPlataforma)
							glbSQL = "UPDATE RaisAcertoValor set inSindicalizado = 0"
							glbSQL = glbSQL & " where inSindicalizado is null"
							Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSQL, glbPlataforma)
						End If
						
					End If
					' Any error during the upgrade moves on to the next company.
					If Err.Number <> 0 Then
						GoTo proximaEmpresa
					End If
					newDatabase.Close()
					If glbPlataforma <> ModPlataforma.paAccess Then
						newDatabaseODBC.Close()
					End If
				End If
proximaEmpresa: 
				snap.MoveNext()
			Loop 
		End If
		snap.Close()
		glbDataBaseEmpresa = oldDatabase
		If glbPlataforma <> ModPlataforma.paAccess Then
			glbDatabaseEmpresaODBC = oldDatabaseODBC
		End If
	End Sub
End Module
