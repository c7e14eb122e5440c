' Moves both databases to version 5070101: AtualizaVersao5070101 drops a view in the main
' database, purges three verba codes from company tables, adds columns to HistoricoMedia,
' MovimentoAtoLegal, MovimentoAtoLegalTabela, Funcionario, FuncionarioPadrao and GPSControle, then
' stamps the version. Each column step is guarded by AuditaBaseDados and pairs an ALTER TABLE with
' an UPDATE that fills the new column. Failures are logged to locFile and set
' glbRelatorioCancelado, letting later steps continue. Every statement goes through the shared
' glbSQL, which each step overwrites before calling supCreateRecordset.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SU = SULibrary.modSULIB
Imports SUW = SULibrary.modSUSQL
Imports SUD = SULibrary.modSUDATAS
Imports SUS = SULibrary.modSUSTRING
Imports SUP = SULibrary.modSUPRINT

Module VersionUpgrade5070101
	
	''' <summary>
	''' Neither UPDATE here checks its result, and each runs even when its ALTER failed; having no
	''' WHERE clause, they set every row to 0, not only null ones.
	''' </summary>
	Private Sub AtualizaTabelaFuncionario5070101()
		If Not AuditaBaseDados("GP", "Funcionario", "cdTipoContaDOCOP", " ", 0) Then
			glbSQL = "ALTER TABLE Funcionario ADD COLUMN cdTipoContaDOCOP INTEGER"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFech")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
			
			glbSQL = "UPDATE Funcionario SET cdTipoContaDOCOP = 0"
			supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
		End If
		
		If Not AuditaBaseDados("GP", "FuncionarioPadrao", "cdTipoContaDOCOP", " ", 0) Then
			glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN cdTipoContaDOCOP INTEGER"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFech")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
			
			glbSQL = "UPDATE FuncionarioPadrao SET cdTipoContaDOCOP = 0"
			supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
		End If
	End Sub
	
	
	Public Sub AtualizaTabelaGPSControle()
		If Not AuditaBaseDados("GP", "GPSControle", "ReimVlOutrasEntidades", " ", 0) Then
			
			' glbPlataforma = 1 takes the ADD COLUMN ... DOUBLE form and then refreshes the
			' TableDefs collection of glbDataBaseEmpresa; any other value uses ADD ... FLOAT with
			' no refresh.
			If glbPlataforma = 1 Then
				glbSQL = "ALTER TABLE GPSControle ADD COLUMN ReimVlOutrasEntidades DOUBLE"
			Else
				glbSQL = "ALTER TABLE GPSControle ADD ReimVlOutrasEntidades FLOAT"
			End If
			' dbFailOnError is passed here, whereas the Funcionario and FuncionarioPadrao steps
			' pass 0.
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			ElseIf glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			' Only null rows are set to 0, so values already present are left alone.
			glbSQL = "Update GPSControle set ReimVlOutrasEntidades = 0 where ReimVlOutrasEntidades is null"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
	End Sub
	
	Public Sub UpdateHistoricoMediaTable()
		' The three text columns repeat one pattern: check with type A and size 50, add text(50),
		' refresh when glbPlataforma = 1 whatever the ALTER returned, then set nulls to a single
		' space.
		If Not AuditaBaseDados("GP", "HistoricoMedia", "dsVerbaMesComptFech", "A", 50) Then
			glbSQL = "ALTER TABLE HistoricoMedia ADD COLUMN dsVerbaMesComptFech text(50)"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFech")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			glbSQL = "UPDATE HistoricoMedia set dsVerbaMesComptFech = ' '"
			glbSQL = glbSQL & " where dsVerbaMesComptFech is null"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFech text(50)")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
		If Not AuditaBaseDados("GP", "HistoricoMedia", "dsVerbaMesComptFechC", "A", 50) Then
			glbSQL = "ALTER TABLE HistoricoMedia ADD COLUMN dsVerbaMesComptFechC text(50)"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFechC")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			glbSQL = "UPDATE HistoricoMedia set dsVerbaMesComptFechC = ' '"
			glbSQL = glbSQL & " where dsVerbaMesComptFechC is null"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFechC text(50)")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
		If Not AuditaBaseDados("GP", "HistoricoMedia", "dsVerbaMesComptFechD", "A", 50) Then
			glbSQL = "ALTER TABLE HistoricoMedia ADD COLUMN dsVerbaMesComptFechD text(50)"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFechD")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			glbSQL = "UPDATE HistoricoMedia set dsVerbaMesComptFechD = ' '"
			glbSQL = glbSQL & " where dsVerbaMesComptFechD is null"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, "Tabela HistoricoMedia campo dsVerbaMesComptFechD text(50)")
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
		
		' Follows the GPSControle pattern, so here the refresh happens only after a successful
		' ALTER.
		If Not AuditaBaseDados("GP", "HistoricoMedia", "vlBaseValorHora", " ", 0) Then
			
			If glbPlataforma = 1 Then
				glbSQL = "ALTER TABLE HistoricoMedia ADD COLUMN vlBaseValorHora DOUBLE"
			Else
				glbSQL = "ALTER TABLE HistoricoMedia ADD vlBaseValorHora FLOAT"
			End If
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			ElseIf glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			glbSQL = "Update HistoricoMedia set vlBaseValorHora = 0 where vlBaseValorHora is null"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
	End Sub
	
	Public Sub AtualizaVersao5070101()
		glbDtRef = LeDataReferencia()
		' LeDataReferencia runs before the handler is installed, so an error raised there is not
		' caught by TrataErro.
		On Error GoTo TrataErro
		
		' The drop's result is ignored, so a failed drop is neither logged nor flagged; it runs
		' against glbDatabase, while the later steps work on glbDataBaseEmpresa.
		glbSQL = "DROP VIEW EmpresaMatricula"
		supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma)
		
		DeleteVerbasFromFichaFinanceira()
		
		AtualizaTabelaAtoLegal()
		
		UpdateHistoricoMediaTable()
		
		AtualizaTabelaFuncionario5070101()
		
		AtualizaTabelaGPSControle()
		
		' As in AtualizaVersao5070100, only two True results reach Exit Sub; otherwise control
		' falls into TrataErro.
		If supAtualizaVersao(5070101, 5070101) Then
			If AtualizaVersaoEmpresa(5070101, 5070101) Then
				Exit Sub
			End If
		End If
		
TrataErro: 
		MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
	End Sub
	
	Public Sub DeleteVerbasFromFichaFinanceira()
		' Deleting the VerbaTipoProcesso rows comes first, and the FichaFinanceira purge is
		' attempted only if that delete succeeds.
		glbSQL = "Delete * from VerbaTipoProcesso"
		glbSQL = glbSQL & " where cdVerba in(1040,1041,1042)"
		' With a True result, Not gives False, which compares equal to 0 under Option Strict Off,
		' so this test passes on success and skips the rest on failure.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then
			' The TOP 1 probe only asks whether any row before 01/01/2005 with these codes exists
			' before the delete is issued.
			glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
			glbSQL = glbSQL & " and cdVerba in(1040,1041,1042)"
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)) = 0 Then
				' The select leaves its rows in glbSnapShot; EOF means nothing matched, so the
				' recordset is closed and the delete is skipped. Both branches close it before
				' glbSQL is reused.
				If glbSnapShot.EOF Then
					glbSnapShot.Close()
					Exit Sub
				Else
					glbSnapShot.Close()
				End If
				
				glbSQL = "delete * from FichaFinanceira"
				glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
				glbSQL = glbSQL & " and cdVerba in(1040,1041,1042)"
				' The delete's result is neither checked nor logged.
				supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
			End If
		End If
	End Sub
	
	Public Sub AtualizaTabelaAtoLegal()
		' On a failed ALTER, the Exit Sub below also skips the MovimentoAtoLegalTabela step that
		' follows.
		If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "dsMovimentoAtoLegal", " ", 0) Then
			glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN dsMovimentoAtoLegal MEMO"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			' Existing null rows get the string '0'; the result is not checked, and the refresh
			' after it runs only when glbPlataforma = 1.
			glbSQL = "UPDATE MovimentoAtoLegal set dsMovimentoAtoLegal = '0'"
			glbSQL = glbSQL & " where dsMovimentoAtoLegal is null"
			supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
			
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
		End If
		
		' Mirrors the block above for MovimentoAtoLegalTabela and is reached only if that block
		' did not exit early.
		If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "dsMovimentoAtoLegal", " ", 0) Then
			glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN dsMovimentoAtoLegal MEMO"
			If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				Exit Sub
			End If
			
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
			
			glbSQL = "UPDATE MovimentoAtoLegalTabela set dsMovimentoAtoLegal = '0'"
			glbSQL = glbSQL & " where dsMovimentoAtoLegal is null"
			supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
			
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
		End If
	End Sub
End Module
