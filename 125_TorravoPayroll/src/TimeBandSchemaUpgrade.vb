' Upgrades the company database to version 5190108. It adds new columns to the time-band history
' tables, then rebuilds the primary keys of HistoricoFaixaTempoConcessao and
' HistoricoFaixaTempoPagto so that inFormaConcessao becomes part of each key.
' AtualizaVersao5190108 drives the whole run inside one transaction and calls the other routines
' in a fixed order. All routines share the globals glbSQL and glbSnapShot. Any failure goes
' through subTrataErro, which logs the statement and raises an error back to
' AtualizaVersao5190108's handler.
Imports SULibrary
Imports VBLibrary

Module TimeBandSchemaUpgrade
	
	' Ata N. 07
	Public Sub AtualizaVersao5190108()
		
		' This line runs before On Error is set, so a failure here does not reach TrataErro.
		glbDtRef = LeDataReferencia
		
		On Error GoTo TrataErro
		
		' supCommitTrans is reached only when both version updates return True; every other path
		' ends in supRollback.
		Call supBeginTrans
		
		' Columns are added before the keys are rebuilt, and the version is recorded only after
		' both tables have their new keys.
		Criacao_Campos_TabelasDeFaixaTempo
		AtualizaChaveTabelaHistoricoFaixaTempoConcessao
		AtualizaChaveTabelaHistoricoFaixaTempoPagto
		
		' If either version call returns False, execution falls through to TrataErro and rolls
		' back, the same as on an error.
		If supAtualizaVersao(5190108, 5190108) Then
			If AtualizaVersaoEmpresa(5190108, 5190108) Then
				Call supCommitTrans
				Exit Sub
			End If
		End If
		
' Reached by an error raised here or in the called routines, including the one raised by
' subTrataErro, or by falling through from a failed version update.
TrataErro: 
		Call supRollback
		
		' Tells callers that the upgrade did not complete.
		glbRelatorioCancelado = True
		
	End Sub
	
	''' <summary>
	''' Runs only when AuditaCampoChave returns False for inFormaConcessao, so a table whose key
	''' already has the column is left untouched.
	''' </summary>
	Public Sub AtualizaChaveTabelaHistoricoFaixaTempoPagto()
		
		If Not AuditaCampoChave("HistoricoFaixaTempoPagto", "inFormaConcessao", 0) Then
			
			' Finds objects whose parent_obj is this table's id in the SQL Server catalog, that
			' is, the constraints the table owns.
			glbSQL = "SELECT *"
			glbSQL = glbSQL & " from sysobjects"
			glbSQL = glbSQL & " WHERE parent_obj in"
			glbSQL = glbSQL & " (Select sysindexes.id"
			glbSQL = glbSQL & " from sysindexes, sysobjects"
			glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
			glbSQL = glbSQL & " and sysobjects.name = 'HistoricoFaixaTempoPagto')"
			
			If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
				' When the table owns no constraints, each sysindexes row of the table is used
				' instead, so indexes made some other way are removed as well.
				If glbSnapShot.EOF Then
					
					' Serao apagados os indices caso a chave seja criada de outra maneira, que nao o script acima.
					glbSnapShot.Close()
					glbSQL = "Select sysindexes.*"
					glbSQL = glbSQL & " from sysindexes, sysobjects"
					glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
					glbSQL = glbSQL & " and sysobjects.name = 'HistoricoFaixaTempoPagto'"
					
					If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
						Do While glbSnapShot.EOF = False
							
							' Rows with a null Name are skipped because no statement can be built
							' from them.
							If IsNull(glbSnapShot("Name").Value) = False Then
								
								glbSQL = "ALTER TABLE HistoricoFaixaTempoPagto"
								glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
								
								' Each name is tried first as a constraint and then, if that
								' fails, as an index; the result of the DROP INDEX attempt is not
								' checked.
								If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
									glbSQL = "DROP INDEX HistoricoFaixaTempoPagto." & glbSnapShot("Name").Value
									Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
								End If
								
							End If
							
							glbSnapShot.MoveNext()
						Loop 
						
					End If
					
				Else
					
					' Each owned constraint is dropped by name, with the same fallback to DROP
					' INDEX.
					Do While glbSnapShot.EOF = False
						glbSQL = "ALTER TABLE HistoricoFaixaTempoPagto"
						glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
						If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
							glbSQL = "DROP INDEX HistoricoFaixaTempoPagto." & glbSnapShot("Name").Value
							Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						End If
						glbSnapShot.MoveNext()
					Loop 
					
				End If
				' Closes whichever snapshot the branch above left open.
				glbSnapShot.Close()
				
				' Runs after the old keys are gone and before the column is altered.
				Call supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoFaixaTempoPagto", "inFormaConcessao", 2)
				
				' A primary key column must be non-null, so the column is made VarChar(1) Not Null
				' before the key is added.
				glbSQL = "ALTER TABLE HistoricoFaixaTempoPagto ALTER COLUMN inFormaConcessao VarChar(1) Not Null"
				
				If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
					Call subTrataErro()
					Exit Sub
				End If
				
				' The new clustered key ends with inFormaConcessao. Two rows that match on every
				' other key column but hold different inFormaConcessao values can now both exist.
				glbSQL = "ALTER TABLE HistoricoFaixaTempoPagto WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_HistoricoFaixaTempoPagto PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdMatricula,sqContrato,cdFaixa,dtInicioPeriodo,dtInicioConcessao,nrSequencia,inFormaConcessao)"
				glbSQL = glbSQL & " ON [PRIMARY]"
				
				If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
					Call subTrataErro()
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Each column is added only when the audit reports it missing, so a rerun skips columns
	''' already present. The first failure logs the statement and raises.
	''' </summary>
	Private Sub Criacao_Campos_TabelasDeFaixaTempo()
		
		If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempo", "ID_Ato_Tipo_Mov", "L", 1) Then
			glbSQL = "ALTER TABLE HistoricoFaixaTempo ADD ID_Ato_Tipo_Mov INT"
			If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
				Call subTrataErro()
				Exit Sub
			End If
		End If
		
		If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempo", "IN_IMPORTADO", " ", 0) Then
			glbSQL = "ALTER TABLE HistoricoFaixaTempo ADD IN_IMPORTADO INT"
			If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
				Call subTrataErro()
				Exit Sub
			End If
		End If
		
		If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempoConcessao", "ID_Ato_Tipo_Mov", "L", 1) Then
			glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao ADD ID_Ato_Tipo_Mov INT"
			If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
				Call subTrataErro()
				Exit Sub
			End If
		End If
		
		If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempoConcessao", "ID_Ato_Tipo_Mov_InterrLic", "L", 1) Then
			glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao ADD ID_Ato_Tipo_Mov_InterrLic INT"
			If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
				Call subTrataErro()
				Exit Sub
			End If
		End If
		
		If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempoConcessao", "DT_InterrLic", " ", 0) Then
			glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao ADD DT_InterrLic DATETIME"
			If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
				Call subTrataErro()
				Exit Sub
			End If
		End If
		
		If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempoConcessao", "NR_Dias_InterrLic", " ", 0) Then
			glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao ADD NR_Dias_InterrLic float"
			If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
				Call subTrataErro()
				Exit Sub
			End If
			
			' Existing rows get 0 instead of null. This only runs in the same pass that adds the
			' column.
			glbSQL = "UPDATE HistoricoFaixaTempoConcessao set NR_Dias_InterrLic = 0"
			glbSQL = glbSQL & " where NR_Dias_InterrLic is null"
			
			If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
				Call subTrataErro()
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Follows the same steps as AtualizaChaveTabelaHistoricoFaixaTempoPagto for
	''' HistoricoFaixaTempoConcessao. The only difference is a key without nrSequencia.
	''' </summary>
	Public Sub AtualizaChaveTabelaHistoricoFaixaTempoConcessao()
		
		If Not AuditaCampoChave("HistoricoFaixaTempoConcessao", "inFormaConcessao", 0) Then
			
			glbSQL = "SELECT *"
			glbSQL = glbSQL & " from sysobjects"
			glbSQL = glbSQL & " WHERE parent_obj in"
			glbSQL = glbSQL & " (Select sysindexes.id"
			glbSQL = glbSQL & " from sysindexes, sysobjects"
			glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
			glbSQL = glbSQL & " and sysobjects.name = 'HistoricoFaixaTempoConcessao')"
			
			If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
				If glbSnapShot.EOF Then
					
					' Serao apagados os indices caso a chave seja criada de outra maneira, que nao o script acima.
					glbSnapShot.Close()
					glbSQL = "Select sysindexes.*"
					glbSQL = glbSQL & " from sysindexes, sysobjects"
					glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
					glbSQL = glbSQL & " and sysobjects.name = 'HistoricoFaixaTempoConcessao'"
					
					If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
						Do While glbSnapShot.EOF = False
							
							If IsNull(glbSnapShot("Name").Value) = False Then
								
								glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao"
								glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
								
								If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
									glbSQL = "DROP INDEX HistoricoFaixaTempoConcessao." & glbSnapShot("Name").Value
									Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
								End If
								
							End If
							
							glbSnapShot.MoveNext()
						Loop 
						
					End If
					
				Else
					
					Do While glbSnapShot.EOF = False
						glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao"
						glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
						If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
							glbSQL = "DROP INDEX HistoricoFaixaTempoConcessao." & glbSnapShot("Name").Value
							Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						End If
						glbSnapShot.MoveNext()
					Loop 
					
				End If
				glbSnapShot.Close()
				
				Call supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoFaixaTempoConcessao", "inFormaConcessao", 2)
				
				glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao ALTER COLUMN inFormaConcessao VarChar(1) Not Null"
				
				If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
					Call subTrataErro()
					Exit Sub
				End If
				
				glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_HistoricoFaixaTempoConcessao PRIMARY KEY CLUSTERED"
				' Six key columns; the Pagto table's key has nrSequencia as a seventh.
				glbSQL = glbSQL & "(cdMatricula,sqContrato,cdFaixa,dtInicioPeriodo,dtInicioConcessao,inFormaConcessao)"
				glbSQL = glbSQL & " ON [PRIMARY]"
				
				If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
					Call subTrataErro()
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Writes the failing glbSQL and the current error number and text to locFile, then raises
	''' vbObjectError with glbMensagemErroODBC. Because of that raise, the Exit Sub lines after
	''' calls to this routine are not reached, and control returns to the caller's error handler.
	''' </summary>
	Private Sub subTrataErro()
		
		Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
		Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & Err.Description)
		
		Err.Raise(vbObjectError, "", glbMensagemErroODBC)
	End Sub
End Module
