' Runs two actions of the RAIS adjustment screen. The employment-link lookup sets shared global
' lookup settings, runs the table query and reads the chosen code back into the field. Deletion
' checks the required fields, asks for confirmation, then removes rows from two tables in one
' transaction. Both actions depend on globals set elsewhere, such as the platform and the company
' database.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrAcertoRais
	Inherits SULibrary.SUControlador
	
	Public WithEvents mskSqContrato As SUControls.ISUMask
	Public WithEvents txtnmEmpregado As SUControls.ISUMask
	
	
	Public Sub mskcdVinculoRais_ButtonClick()
		
		Try
			
			VB6Methods.DoEvents6()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' These globals configure the lookup run by supConsultaTabela below. The field and
			' heading lists pair up by position, and glbRetorno names the column whose value comes
			' back in glbItemSelect.
			glbTituloConsulta = "Vínculo"
			glbNomeTabela = "VinculoRais"
			glbCampo = "@cdVinculoRais dsVinculoRais"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdVinculoRais"
			glbSQL = ""
			
			' Platform 1 uses the database object's name, and any other platform uses the ODBC
			' connect string. The unused setting is cleared.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else 
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			supConsultaTabela("", Nothing)
			
			' An empty selection means nothing was chosen, so the code is only read when a value
			' came back. Focus returns to the field either way.
			If glbItemSelect <> "" Then
				mskcdVinculoRais.Text = CStr(glbItemSelect)
				LeituraVinculoRais()
				supVoltaCampo(mskcdVinculoRais)
			Else
				supVoltaCampo(mskcdVinculoRais)
			End If
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		Finally
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		End Try
		
	End Sub
	
	Public Sub sbbButtonBar_Exclui()
		Dim strSQL As String = ""
		
		If Not supCampoPreenchido(mskAnoBase) Then
			Exit Sub
		End If
		
		If Not supCampoPreenchido(txtCdMatricula) Then
			Exit Sub
		End If
		
		If Not supCampoPreenchido(mskSqContrato) Then
			Exit Sub
		End If
		
		'alt 3     - 10/04/2001
		If Not supCampoPreenchido(txtnmEmpregado) Then
			Exit Sub
		End If
		
		If supFMsgBox("Confirma a exclusão Acerto RAIS?", vbYesNo + vbQuestion, 0) = vbYes Then
			
			' The error handler is armed only after the user confirms.
			On Error GoTo TrataErro
			
			' Both deletes share one transaction, and a failed delete rolls back. Neither table
			' can lose rows on its own.
			supBeginTrans()
			
			strSQL = "DELETE FROM RaisAcerto "
			strSQL = strSQL & " WHERE nrCgc = " & locNrCGC
			strSQL = strSQL & " AND   nrPrefixo = " & locNrPrefixo
			strSQL = strSQL & " AND   nrMatricula = " & glbCdMatricula
			strSQL = strSQL & " AND   sqContrato = " & glbSqContrato
			strSQL = strSQL & " and   dtAnoBase = " & locAnoBase

			If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecSQL, glbPlataforma) Then
				supRollback()
				Exit Sub
			End If
			
			strSQL = "DELETE FROM RaisAcertoValor "
			strSQL = strSQL & " WHERE cdMatricula = " & glbCdMatricula
			strSQL = strSQL & " AND   sqContrato = " & glbSqContrato
			strSQL = strSQL & " and   dtAnoBase = " & locAnoBase

			If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecSQL, glbPlataforma) Then
				supRollback()
				Exit Sub
			End If
			
			supLogAtualizacao(sbbButtonBar.Menu, "EXC ACERTORAIS-nrCGC:" & locNrCGC & ",cdMatrícula:" & glbCdMatricula & ",Contr.:" & glbSqContrato)
			
			supCommitTrans()
			
			supLimpaForm(Me.Form)
			supLimpaForm(Me.Form)
			Exit Sub
			
TrataErro: 
			
			' A result of 1 retries the failing statement. A result of 2 falls through to clear
			' the form and reset the pointer. Any other value exits.
			Select Case supVerificaErro(Err)
				Case 1
					Resume 
				Case 2
				Case Else
					Exit Sub
			End Select
			
			supLimpaForm(Me.Form)
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		End If
	End Sub
End Class
