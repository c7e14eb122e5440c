' Brings each company database listed in RolEmpresas up to the RAIS base year 2005 and regenerates
' that year's RAIS data, logging each step to gprot004.txt. It first updates the RAIS tables of
' the company database already open. It stops early if that database's 2005 InstalacaoRais row
' already has the completion mark InControle = 100. Otherwise it loops over the companies,
' swapping the global company connection for each one so the shared helpers work on it, then
' restores the original connection at the end. Per company, the 2005 InstalacaoRais row and the
' InControle column must exist before the mark is checked and the tables and generation are run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Global
Imports VBLibrary.VB6.Support
Imports VBLibrary.VB6.ArrayHelper
Imports VBLibrary.DAOEnums
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modDIRF

	''' <summary>
	''' Meant to do its work once per base year: the InControle = 100 mark written at the end makes
	''' a later call return at the first check.
	''' </summary>
	Public Sub AtualizaRais2005()
		
		Dim wrkbase As VBLibrary.DAOWorkspace
		Dim dbsExc As VBLibrary.DAODatabase
		Dim dbsExcODBC As VBLibrary.DAODatabase
		Dim dbsbase As VBLibrary.DAODatabase
		Dim dbsbaseODBC As VBLibrary.DAODatabase
		Dim rstInstalacao As VBLibrary.DAORecordset
		Dim rstEmpresa As VBLibrary.DAORecordset
		' Classifies InstalacaoRais for the current company: 1 means a 2005 row exists, 2 means
		' the table is empty, 3 means only other base years exist.
		Dim iInstalacaoRais As Short
		Dim sPath As String
		
		' These three run against the database currently in glbDataBaseEmpresa, before the loop,
		' so its InstalacaoRais can be checked right after.
		AtualizaTabelaRais()
		
		AtualizaTabelaRaisAgrupada()
		
		CriaTabelaRaisAcerto()

		' When AuditaBaseDados returns False the completion check is skipped and the full
		' processing runs.
		If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then
		Else
			glbSQL = "SELECT InControle FROM InstalacaoRais where dtAnoBAse = 2005"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenSnapshot, glbPlataforma) Then
			End If
			If Not glbSnapShot.EOF Then 
				' 100 is the mark written after a finished, uncancelled generation, so there is
				' nothing left to do.
				If glbSnapShot("InControle").Value = 100 Then
					glbSnapShot.Close()
					Exit Sub
				End If
				glbSnapShot.Close()
			Else
				glbSnapShot.Close()
			End If
		End If
		
		
		
		InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Procedimentos RAIS 2006(Ano Base 2005).", "", "", "", False)
		
		' The log sits in the current directory; with a current directory of C:\App the path is
		' C:\App\gprot004.txt, and no second backslash is added when the directory already ends in
		' one.
		sPath = VB6VariantMethods.CurDir6("") & If(Right(VB6VariantMethods.CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"
		
		' From here on errors don't stop the routine; Err is tested at chosen points, which jump
		' to proxEmpresa and skip the company.
		On Error Resume Next
		Err().Number = 0
		' Opening for Input only tests whether the log exists: if it does, it is reopened for
		' Append, otherwise a new file is created for Output.
		VB6FileMethods.FileOpen6(1, Trim(sPath), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err().Number = 0 Then
			VB6FileMethods.FileClose6(1)
			VB6FileMethods.FileOpen6(1, Trim(sPath), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
		Else
			VB6FileMethods.FileOpen6(1, Trim(sPath), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		End If
		
		
		VB6FileMethods.FilePrintLine6(1, "                         Resumo Procedimentos RAIS 2006(Ano Base 2005) em ", SPC(0), VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), VB6Methods.Format6(Now, "hh:mm", 0, 0))
		VB6FileMethods.FilePrintLine6(1, " ")
		VB6FileMethods.FilePrintLine6(1, " ")


		' Keeps the current company connection so it can be restored after the loop has replaced
		' the globals.
		dbsExc = glbDataBaseEmpresa
		If glbPlataforma <> epODBC Then dbsExcODBC = glbDatabaseEmpresaODBC
		
		
		'Criar a tabela InstalacaoRais:
		glbSQL = "Select * from RolEmpresas "
		If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, dboOpenSnapshot, glbPlataforma, rstEmpresa) Then
			Exit Sub
		End If
		
		If rstEmpresa.EOF Then
		Else
			Do While Not rstEmpresa.EOF
				
				'Define cada base de dados de empresa
				Dim iEmpresa As Short
				iEmpresa = rstEmpresa("cdEmpresa").Value
				
				
				
				On Error Resume Next
				If Err().Number <> 0 Then GoTo proxEmpresa
				
				'Muda o caminho para a pasta da empresa
				ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(iEmpresa, "0000", 0, 0))
				' The folder is the database path plus the company code padded to four digits, so
				' C:\Dados and code 7 give C:\Dados\0007; a missing folder skips the company.
				If Err().Number <> 0 Then GoTo proxEmpresa
				
				' The returned name is used both for the sysdatabases lookup and for the
				' connection string below.
				glbItemSelect = TraduzBancoDadosINI(iEmpresa, "")
				
				'Verifica se existe banco de dados de empresa com o nome que está
				'sendo referido
				glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
				' The name is compared in upper case with single quotes doubled, so ABC'D is
				' searched as 'ABC''D'.
				If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, dboOpenSnapshot, glbPlataforma) Then
					Exit Sub
				End If
				
				' No server database with that name, so this company gets no RAIS processing.
				If glbSnapShot.EOF Then
					glbSnapShot.Close()
					dbsbase.Close()
				Else
					glbSnapShot.Close()
					
					wrkbase = VB6Methods.DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)
					
					If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", dbsbaseODBC) = False Then
						Exit Sub
					End If
					
					' A QueryTimeout of 0 removes the time limit, so long RAIS queries are not cut
					' off.
					dbsbaseODBC.QueryTimeout = 0
					glbDataBaseEmpresa = dbsbase
					' The helpers below read glbDataBaseEmpresa and glbDatabaseEmpresaODBC, so
					' switching them here points every later query at this company.
					If glbPlataforma <> epODBC Then
						glbDatabaseEmpresaODBC = dbsbaseODBC
					End If
					
					If Err().Number <> 0 Then
						GoTo proxEmpresa
					End If
					
					'Acha ultima Instalacao RAIS gerada na empresa que esta processando
					iInstalacaoRais = 0
					
					glbSQL = "Select * from InstalacaoRais where dtAnoBase = 2005"
					If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenSnapshot, glbPlataforma) Then
					End If
					If glbSnapShot.EOF Then
						glbSnapShot.Close()
						
						glbSQL = "Select * from InstalacaoRais order by dtAnoBase DESC"
						If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenSnapshot, glbPlataforma) Then
						End If
						' The clone keeps the newest base-year row after glbSnapShot is closed and
						' reused; with rows for 2003 and 2004 it sits on 2004.
						rstInstalacao = glbSnapShot.Clone()
						glbSnapShot.Close()
						If rstInstalacao.EOF Then
							rstInstalacao.Close()
							iInstalacaoRais = 2
						Else
							iInstalacaoRais = 3
						End If
					Else
						glbSnapShot.Close()
						iInstalacaoRais = 1
					End If
					
					If iInstalacaoRais = 1 Then
						'ja tem instalacao Rais no ano que estou gerando Relatorio-nao faz nada.
					Else
						' Empty table: the 2005 row is created with zeros, nulls and blank
						' strings.
						If iInstalacaoRais = 2 Then
							glbSQL = "INSERT INTO InstalacaoRais ("
							glbSQL = glbSQL & "dtAnoBase, "
							glbSQL = glbSQL & "cdEmpresaApresenta, "
							glbSQL = glbSQL & "DtMesDataBase, "
							glbSQL = glbSQL & "nrProprietarios, "
							glbSQL = glbSQL & "inParticipaPat, "
							glbSQL = glbSQL & "inTipoInscricaoCGC, "
							glbSQL = glbSQL & "dtGeracao, "
							glbSQL = glbSQL & "dtRetificacao, "
							glbSQL = glbSQL & "inRecibo, "
							glbSQL = glbSQL & "cdIndice, "
							glbSQL = glbSQL & "inGeracaoOK) "
							glbSQL = glbSQL & "VALUES ("
							glbSQL = glbSQL & "2005"
							glbSQL = glbSQL & ",0 "
							glbSQL = glbSQL & ",0 "
							glbSQL = glbSQL & ",0 "
							glbSQL = glbSQL & ",0 "
							glbSQL = glbSQL & ",0 "
							glbSQL = glbSQL & ",null "
							glbSQL = glbSQL & ",null "
							glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
							glbSQL = glbSQL & ",0 "
							glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
							glbSQL = glbSQL & ")"
							
							If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma) Then
							End If
							VB6FileMethods.FilePrintLine6(1, "56-                            - " & glbSQL)
						Else
							'já tem Instalacao Rais, mas é para outro Ano-Base
							glbSQL = "INSERT INTO InstalacaoRais ("
							glbSQL = glbSQL & "dtAnoBase, "
							glbSQL = glbSQL & "cdEmpresaApresenta, "
							glbSQL = glbSQL & "DtMesDataBase, "
							glbSQL = glbSQL & "nrProprietarios, "
							glbSQL = glbSQL & "inParticipaPat, "
							glbSQL = glbSQL & "inTipoInscricaoCGC, "
							glbSQL = glbSQL & "dtGeracao, "
							glbSQL = glbSQL & "dtRetificacao, "
							glbSQL = glbSQL & "inRecibo, "
							glbSQL = glbSQL & "cdIndice, "
							glbSQL = glbSQL & "inGeracaoOK) "
							glbSQL = glbSQL & "VALUES ("
							glbSQL = glbSQL & "2005"
							' The presenting company, base month, owner count, PAT flag, receipt
							' and index are carried over from the latest year's row. The CGC type
							' is reset to 0, the dates to null and inGeracaoOK to blank.
							glbSQL = glbSQL & ", " & rstInstalacao("cdEmpresaApresenta").Value
							glbSQL = glbSQL & ", " & rstInstalacao("DtMesDataBase").Value
							glbSQL = glbSQL & ", " & rstInstalacao("nrProprietarios").Value
							glbSQL = glbSQL & ", " & rstInstalacao("inParticipaPat").Value
							glbSQL = glbSQL & ",0 "
							glbSQL = glbSQL & ",null "
							glbSQL = glbSQL & ",null "
							glbSQL = glbSQL & ", """ & supDuplicaAspas(rstInstalacao("inRecibo").Value) & """"
							glbSQL = glbSQL & ", " & rstInstalacao("CdIndice").Value
							glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
							glbSQL = glbSQL & ")"
							
							If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma) Then
							End If
							VB6FileMethods.FilePrintLine6(1, "55-                            - " & glbSQL)
							rstInstalacao.Close()
						End If
					End If
					iInstalacaoRais = 0
					
					' The missing column is added, and every existing row, including the 2005 row
					' just inserted, is set to 0, so the company is processed below.
					If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then
						VB6FileMethods.FilePrintLine6(1, "3-Atualiza InstalacaoRais ")
						glbSQL = "ALTER TABLE InstalacaoRais ADD InControle SMALLINT"
						Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma)
						VB6FileMethods.FilePrintLine6(1, "3-                            - " & glbSQL)
						glbSQL = "Update InstalacaoRais set InControle = 0 where InControle is null"
						If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma) Then
						End If
					Else
						glbSQL = "Select InControle from InstalacaoRais where dtAnoBAse = 2005"
						If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenSnapshot, glbPlataforma) Then
						End If
						If Not glbSnapShot.EOF Then 
							' This company is already done: table updates and generation are
							' skipped, but its database is still closed.
							If glbSnapShot("InControle").Value = 100 Then
								glbSnapShot.Close()
								GoTo pulaAtelraTabelasRAIS
							End If
							glbSnapShot.Close()
						Else
							glbSnapShot.Close()
						End If
					End If
					
					VB6FileMethods.FilePrintLine6(1, "4-Atualiza Rais ")
					AtualizaTabelaRais()
					
					VB6FileMethods.FilePrintLine6(1, "13-Atualiza RaisAgrupada ")
					AtualizaTabelaRaisAgrupada()
					
					VB6FileMethods.FilePrintLine6(1, "23-Atualiza RaisAcerto ")
					CriaTabelaRaisAcerto()
					
					' Clears this year's topic rows so subGeralRAIS(2005) rebuilds them from
					' nothing.
					glbSQL = "delete from RaisTopico where dtAnoBase = 2005"
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma) Then
					End If
					VB6FileMethods.FilePrintLine6(1, "65-deleta topico Rais ")
					glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2005"
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma) Then
					End If
					
					VB6FileMethods.FilePrintLine6(1, "26-Atualiza geracao Rais ")
					subGeralRAIS(2005)
					
					' The mark is only written when generation was not cancelled, so a cancelled
					' company is processed again on the next run.
					If Not glbRelatorioCancelado Then
						glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2005"
						If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma) Then
						End If
						VB6FileMethods.FilePrintLine6(1, "28- Controle                    - " & glbSQL)
					End If

pulaAtelraTabelasRAIS: 
					'Fecha base de dados da empresa corrente
					If Err().Number <> 0 Then GoTo proxEmpresa
					dbsbase.Close()
					If glbPlataforma <> epODBC Then
						dbsbaseODBC.Close()
					End If
				End If
proxEmpresa: 
				
				rstEmpresa.MoveNext()
			Loop 
		End If
		
		
		
		
		' Puts back the connection saved before the loop; the ODBC one is only restored under the
		' same platform test that saved it.
		glbDataBaseEmpresa = dbsExc
		If glbPlataforma <> epODBC Then
			glbDatabaseEmpresaODBC = dbsExcODBC
		End If
		
		rstEmpresa.Close()
		
		
		' Marks the restored original database as well, which is the one the check at the start
		' reads on later runs.
		If Not glbRelatorioCancelado Then
			glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2005"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dboOpenDynaset, glbPlataforma) Then
			End If
			VB6FileMethods.FilePrintLine6(1, "99- Controle                    - " & glbSQL)
		End If


		' Closing the log and the progress window ends the run whether or not it was cancelled.
		VB6FileMethods.FileClose6(1)
		InstanciaProgressoDestroi()
		
	End Sub
End Module
