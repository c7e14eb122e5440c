' Builds the FichaFinanceiraHeader data in the company database through a fixed chain of SQL
' steps. The entry routine first makes sure the HistoricoLocalContraCheque table exists and reads
' dtFolha from Empresa. It then refills the WORK_NBCASP month calendar through a generated stored
' procedure, clears FichaFinanceiraHeader, and runs the insert, reintegration and update steps in
' order. Each step returns a Boolean and the chain stops at the first False, so the temporary
' stored procedures are dropped only after every step succeeds.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Module modGPES

    Dim locDataFolha01 As String = ""
	Dim locDataFolha30 As String = ""

	Public Sub FichaFinanceiraHeader_143169_179734_Gera()
		
		Dim snpFP As DAORecordset
		Dim locDtFolha As String
		Dim locDTFechamentoFolha As String
		
		' Stops the whole run if the history table could not be created; that function has already
		' logged the failing SQL.
		If Not FichaFInanceiraHeader_HistoricoLocalContraCheque() Then
			SULibrary.modSUPRINT.glbRelatorioCancelado = True
			Exit Sub
		End If
		
		If Not supCreateRecordset("Select dtFolha From Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Output_Only, glbPlataforma, snpFP) Then
			FilePrintLine6(locFile, "Ocorreu erro na leitura da Empresa")
			FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
			SULibrary.modSUPRINT.glbRelatorioCancelado = True
			Exit Sub
			
		End If
		
		locDtFolha = snpFP.Item("dtFolha").Value
		' Adds one month to dtFolha and then subtracts one day, so a dtFolha on the 1st gives the
		' last day of that month, and a dtFolha on the 15th gives the 14th of the next month.
		locDTFechamentoFolha = DateAdd6("d", -1, DateAdd6("m", 1, snpFP.Item("dtFolha").Value))
		snpFP.Close()
		
		' Refills WORK_NBCASP before FichaFinanceiraHeader is touched; the sp_WORK_NBCASP
		' procedure it leaves on the server is dropped at the end of this routine.
		If Not FichaFinanceiraHeader_143169_SP_WORK_NBCASP Then
			Exit Sub
		End If
		
		
		' Continues only when AuditaBaseDados returns True for FichaFinanceiraHeader; elsewhere in
		' this module a False result from it is answered by creating the table.
		If Not AuditaBaseDados("GP", "FichaFinanceiraHeader") Then
			Exit Sub
		End If
			
		' Empties the table before the inserts, so a failure in any later step leaves it empty or
		' only partly rebuilt.
		If Not supCreateRecordset("DELETE FROM FichaFinanceiraHeader", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
			Exit Sub
		End If
			
		If Not FichaFinanceiraHeader_143169_SP_Insert Then
			Exit Sub
		End If
		
		' The EXEC depends on sp_FichaFinanceiraHeader being present on the server at this point;
		' the same procedure is dropped again after the last step.
		If Not supCreateRecordset("EXEC sp_FichaFinanceiraHeader", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
			Exit Sub
		End If
		
		If Not FichaFinanceiraHeader_143169_SP_Insert_Reintegracao Then
			Exit Sub
		End If
		
		
		If Not supCreateRecordset("EXEC sp_FichaFinanceiraHeader_Reintegracao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
			Exit Sub
		End If
		
		If Not FichaFinanceiraHeader_143169_Update_Admissao Then
			Exit Sub
		End If
		
		If Not FichaFinanceiraHeader_143169_Update_Funcionario Then
			Exit Sub
		End If
		
		
		If Not FichaFinanceiraHeader_143169_InsertMC Then
			Exit Sub
		End If
		
		If Not FichaFinanceiraHeader_143169_UpdateMC Then
			Exit Sub
		End If
		
		' The three drops ignore their results, and InstanciaProgressoDestroi runs only on this
		' path, after every earlier step has succeeded.
		supCreateRecordset("DROP PROCEDURE sp_WORK_NBCASP", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma)
		
		supCreateRecordset("DROP PROCEDURE sp_FichaFinanceiraHeader", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma)
		
		supCreateRecordset("DROP PROCEDURE sp_FichaFinanceiraHeader_Reintegracao", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma)
		InstanciaProgressoDestroi()
		
	End Sub
	
	Private Function FichaFInanceiraHeader_HistoricoLocalContraCheque() As Boolean
		' Defaulting to False makes every Exit Function below report failure.
		FichaFInanceiraHeader_HistoricoLocalContraCheque = False
		
		' The table is created only when absent, so rows kept from earlier runs are left
		' untouched.
		If Not AuditaBaseDados("GP", "HistoricoLocalContraCheque", " ", " ") Then
			
			glbSQL = "CREATE TABLE HistoricoLocalContraCheque ("
			glbSQL = glbSQL & "cdMatricula INTEGER NOT NULL ,"
			glbSQL = glbSQL & "SqContrato SMALLINT NOT NULL ,"
			glbSQL = glbSQL & "DtCompetencia DateTime NOT NULL ,"
			glbSQL = glbSQL & "CdLocalAnt INT NOT NULL" & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				SULibrary.modSUPRINT.glbRelatorioCancelado = True
				Exit Function
			End If
			
			
			' The composite key allows one row per matricula, contract and competence date.
			glbSQL = "ALTER TABLE HistoricoLocalContraCheque WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_HistoricoLocalContraCheque PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdMatricula,sqContrato,DtCompetencia)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
				FilePrintLine6(locFile, glbSQL)
				FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				SULibrary.modSUPRINT.glbRelatorioCancelado = True
				Exit Function
			End If
			
		End If
		
		FichaFInanceiraHeader_HistoricoLocalContraCheque = True
		
	End Function
	
	Private Function FichaFinanceiraHeader_143169_SP_WORK_NBCASP() As Boolean
		Dim locSQL As String = ""
		Dim locFinal As Date
		
		FichaFinanceiraHeader_143169_SP_WORK_NBCASP = False
		locSQL = "Select dtFolha From Empresa"
		
		If Not funCreateRecordsetEx(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Output_Only, glbPlataforma, snpWork) Then
			FilePrintLine6(locFile, "Ocorreu erro na leitura da Empresa")
			FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
			SULibrary.modSUPRINT.glbRelatorioCancelado = True
			FichaFinanceiraHeader_143169_SP_WORK_NBCASP = False
			Exit Function
		End If
		
		' locFinal fixes the end of the month calendar built by the stored procedure below.
		locFinal = CDate6(snpWork.Item("dtFolha").Value)
		
		' An existing table is emptied instead of recreated, because the primary key on dtNBCASP01
		' would reject the months inserted again by the rerun.
		If Not AuditaBaseDados("GP", "WORK_NBCASP") Then
			
			
			locSQL = "CREATE TABLE WORK_NBCASP ("
			locSQL = locSQL & "dtNBCASP01 DATETIME NOT NULL,"
			locSQL = locSQL & "dtNBCASP30 DATETIME NOT NULL"
			locSQL = locSQL & ")"
			
			If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
				FilePrintLine6(locFile, locSQL)
				FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				SULibrary.modSUPRINT.glbRelatorioCancelado = True
				Exit Function
			End If
			
			locSQL = "ALTER TABLE WORK_NBCASP WITH NOCHECK ADD"
			locSQL = locSQL & " CONSTRAINT PK_WORK_NBCASP PRIMARY KEY CLUSTERED"
			locSQL = locSQL & " (dtNBCASP01)"
			
			If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
				FilePrintLine6(locFile, locSQL)
				FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				SULibrary.modSUPRINT.glbRelatorioCancelado = True
				Exit Function
			End If
			
		Else
			locSQL = "DELETE FROM WORK_NBCASP"
			
			If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
				FilePrintLine6(locFile, locSQL)
				FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				SULibrary.modSUPRINT.glbRelatorioCancelado = True
				Exit Function
			End If
		End If
		
		
		' The result is ignored, so CREATE PROCEDURE works whether or not an earlier run left the
		' procedure behind.
		locSQL = "DROP PROCEDURE sp_WORK_NBCASP"
		
		supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma)
		
		' Writes one row per month from January 1900 up to the month ten years after dtFolha's
		' month. Each row holds the first and the last day of its month, e.g. 28 for February in a
		' non-leap year. @DATA_INICIAL stays on day 1, so for a dtFolha in month M of year Y the
		' loop writes (Y+10-1900)*12+M rows. Each row is committed in its own transaction.
		locSQL = String.Format("CREATE PROCEDURE sp_WORK_NBCASP 
                     AS
                     BEGIN

                          Declare @DATA_INICIAL DATETIME,
                                  @DATA_FINAL DATETIME,
                                  @DATA_Ultimodiames DATETIME

                          SET @DATA_INICIAL = '1900-01-01 00:00:00.000'
                          Set @DATA_FINAL = '{0} 23:59:59.000'

                          While @DATA_INICIAL <= @DATA_FINAL
                          BEGIN
                             BEGIN TRANSACTION
                                   SET @DATA_Ultimodiames = DATEADD(MM, 1, @DATA_INICIAL)
                                   Set @DATA_Ultimodiames = DATEADD(DD, -1, @DATA_Ultimodiames)

                             BEGIN
                                INSERT INTO WORK_NBCASP
                                         (dtNBCASP01,dtNBCASP30)
                                 VALUES
                                      (
                                      @DATA_INICIAL,
                                      @DATA_Ultimodiames
                                      )
                             End
                             COMMIT TRANSACTION

                             SET   @DATA_INICIAL = DATEADD(MM, 1, @DATA_INICIAL)

                          End
        End", Format6(DateAdd6("YYYY", 10, DateExtension.UltimoDiaDoMes(locFinal.Date)), "YYYY-MM-DD"))
		
		' A failure to create or run the procedure returns False without logging it or setting
		' glbRelatorioCancelado.
		If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
			
			FichaFinanceiraHeader_143169_SP_WORK_NBCASP = False
			
		Else
			locSQL = "EXEC sp_WORK_NBCASP"
			
			If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Other,  glbPlataforma) Then
				FichaFinanceiraHeader_143169_SP_WORK_NBCASP = False
			Else
				FichaFinanceiraHeader_143169_SP_WORK_NBCASP = True
			End If
		End If
		
	End Function
End Module
