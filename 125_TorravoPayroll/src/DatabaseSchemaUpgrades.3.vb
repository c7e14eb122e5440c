' Applies three schema upgrades to the company database, each run only when AuditaBaseDados
' returns False for the named table and column. Every statement goes through supCreateRecordset
' against glbDataBaseEmpresa or its ODBC link. When a statement fails, the SQL and the error
' number and text are written to locFile and glbRelatorioCancelado is set, and in most cases the
' remaining steps still run. On platform 1 the TableDefs collection is refreshed after structural
' changes so that later statements see the altered table. Two subs add an integer flag and
' backfill it with 0. The third rebuilds a column as 20-character text through a temporary copy.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSchemaUpgrades

	Private Sub AlterTabEmpresa()
		if Not AuditaBaseDados("GP", "Empresa", "inPermiteFeriasRetroativa", " ", 0) then
			glbSQL = "ALTER TABLE Empresa ADD inPermiteFeriasRetroativa INTEGER "
			if Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			ElseIf glbPlataforma = 1 Then 
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			' Rows that existed before the column was added hold Null. Setting them to 0 gives
			' every row a definite flag value, and the WHERE clause leaves any value already set
			' untouched.
			glbSQL = "UPDATE Empresa set inPermiteFeriasRetroativa = 0 WHERE inPermiteFeriasRetroativa is Null "
			if Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
	End Sub
	Private Sub AlterTabHistoricoCargo()

		' The body turns nrDocumentoLegal into a 20-character text column in a fixed order: copy
		' the values out, drop the column, re-add it, copy the values back, then drop the
		' temporary column.
		If Not AuditaBaseDados("GP", "HistoricoCargo", "nrDocumentoLegal", "A", 0) Then
			
			' Platform 2 takes VARCHAR(20). Any other platform value gets TEXT(20).
			If glbPlataforma = 2 Then
				glbSQL = " ALTER TABLE HistoricoCargo ADD COLUMN nrDocumentoLegalChar VARCHAR(20) " 
			Else
				glbSQL = " ALTER TABLE HistoricoCargo ADD COLUMN nrDocumentoLegalChar TEXT(20) " 
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			ElseIf glbPlataforma = 1 Then 
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
            
			' This copy must come before the DROP below. Otherwise the existing document numbers
			' would be lost when the original column is removed.
			glbSQL = " UPDATE HistoricoCargo SET nrDocumentoLegalChar = nrDocumentoLegal "
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			' supTrataDependenciaTabela runs on the column before it is dropped. Unlike the other
			' steps, a failure here calls supRollback and leaves the sub, so no drop or re-add is
			' attempted.
			If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoCargo", "nrDocumentoLegal", 2) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = true
				supRollback()
				Exit Sub
			End If

			If glbPlataforma = 2 Then
				glbSQL = " ALTER TABLE HistoricoCargo DROP COLUMN nrDocumentoLegal"
			Else
				glbSQL = " ALTER TABLE HistoricoCargo DROP COLUMN nrDocumentoLegal"
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			ElseIf glbPlataforma = 1 Then 
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
            
            
			' The column is re-created under its original name with the same text type chosen for
			' the temporary column.
			If glbPlataforma = 2 Then
				glbSQL = " ALTER TABLE HistoricoCargo ADD COLUMN nrDocumentoLegal VARCHAR(20) " 
			Else
				glbSQL = " ALTER TABLE HistoricoCargo ADD COLUMN nrDocumentoLegal TEXT(20) " 
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			ElseIf glbPlataforma = 1 Then 
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
            
			' This restores the saved values. It needs nrDocumentoLegalChar to still exist, which
			' is why dropping it is the final step.
			glbSQL = " UPDATE HistoricoCargo SET nrDocumentoLegal = nrDocumentoLegalChar "
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			If glbPlataforma = 2 Then
				glbSQL = " ALTER TABLE HistoricoCargo DROP COLUMN nrDocumentoLegalChar"
			Else
				glbSQL = " ALTER TABLE HistoricoCargo DROP COLUMN nrDocumentoLegalChar"
			End If
			' If dropping the temporary column fails, the sub exits at once. The values have
			' already been copied back by this point.
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			ElseIf glbPlataforma = 1 Then 
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
            
		End If
        
	End Sub
	
	Private Sub AlterTabMotivoAfastamento()
		' Same pattern as AlterTabEmpresa, applied to MotivoAfastamentoIntervalo: add an integer
		' flag, refresh on platform 1, then set rows that are still Null to 0.
		if Not AuditaBaseDados("GP", "MotivoAfastamentoIntervalo", "inNaoAlteraPeriodoFerias", " ", 0) then
			glbSQL = "ALTER TABLE MotivoAfastamentoIntervalo ADD inNaoAlteraPeriodoFerias INTEGER "
			if Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			ElseIf glbPlataforma = 1 Then 
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			glbSQL = "UPDATE MotivoAfastamentoIntervalo set inNaoAlteraPeriodoFerias = 0 WHERE inNaoAlteraPeriodoFerias is Null "
			if Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma) then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
		
	End Sub
	
End Module
