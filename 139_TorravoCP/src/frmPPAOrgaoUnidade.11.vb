' Undoes the pending change to an organ/unit record in the current PPA version, choosing the
' action from the status caption shown on the form. Altered or extinct records are restored from
' the previous version's row, and an inclusion is deleted outright. When the restored management
' unit differs from the one on screen, that unit is copied into three dependent tables. All writes
' run inside one transaction with a multi-user lock and are committed only after the log entry
' succeeds. Every failure path rolls back, reports a message and clears the form.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmPPAOrgaoUnidade
	Inherits SUForm

''' <summary>
''' The masked fields and lblOperacao must already hold a loaded record, because every key and the
''' chosen branch are read from them.
''' </summary>
Private Sub SubDesfazerOperacao()
	Dim strMensagem As String
	Dim racDados As DAORecordset
	
	' Lets queued UI input be processed before the long-running database work starts.
	If GetInputState <> 0 Then
		VB6Methods.DoEvents6()
	End If
	
	' Nothing happens unless both version and organ are filled; the error handler is only armed
	' inside this block.
	If supCampoPreenchido(mskNrVersao) AndAlso supCampoPreenchido(mskcdOrgao) Then
		On Error GoTo TrataErro
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		'verifica se a operação é de inclusão, alteração ou exclusão
		If lblOperacao.Caption = "Registro Alterado" Or lblOperacao.Caption = "Registro Extinto" Then
			' Undoing an alteration or extinction asks for confirmation and warns that the record
			' reverts to its earlier state.
			If supFMsgBox("Atenção! Esta operação eliminará as alterações efetuadas para este registro nesta versão do PPA. O registro voltará a sua posição original." & vbCrLf & "Deseja confirmar esta operação?", vbYesNo + vbQuestion, 0) <> vbYes Then
				Exit Sub
			End If
		ElseIf lblOperacao.Caption = "Registro Incluído" Then 
			If supFMsgBox("M0052 - Atenção, esta operação eliminará permanentemente o registro desta versão do PPA." & vbCrLf & "Deseja confirmar esta operação?", vbYesNo + vbQuestion, 0) <> vbYes Then
				Exit Sub
			End If
		Else
			' Any other status caption means there is nothing to undo.
			Exit Sub
		End If
		
		' The transaction opens before the lock, so the rollback under TrataErro covers every
		' statement that follows.
		sugBeginTrans()
		SugBloqueiaAcessoMultiUsuario()
		
		'alteração/exclusão
		If lblOperacao.Caption = "Registro Alterado" Or lblOperacao.Caption = "Registro Extinto" Then
			
			' Records whether the management unit on screen differs from the previous version's,
			' which decides the extra updates below.
			Dim boolAlterouUGGestora As Boolean = False
			
			glbSQL = "SELECT * FROM PPAOrgaoUnidade "
			glbSQL = glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
			' The original state is read from the version just before the current one. For
			' example, undoing in version 3 reads version 2.
			glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text) - 1
			glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
			glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
			' The department filter applies only when its field is visible, so records without
			' departments match on organ and unit alone.
			If mskcdDepartamento.Visible = True Then
				glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
			End If
			' Rows marked 'E' in the previous version are skipped, so an extinct predecessor is
			' treated as not found.
			glbSQL = glbSQL & " AND idOperacao <> 'E'"
			If Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.tpOpenDynaset, glbPlataforma, racDados) Then
				GoTo TrataErro
			End If
			
			If Not racDados.EOF Then
				' Compares the stored management unit with the on-screen value, which may hold the
				' pending change being undone.
				If racDados("cdUnidadeGestora").Value <> Val(mskcdUnidadeGestora.Text) Then
					boolAlterouUGGestora = True
				End If
				
				' Overwrites the current-version row with the previous version's data and resets
				' idOperacao to 'O'. Quotes are doubled so text fields stay valid SQL literals.
				glbSQL = " Update PPAOrgaoUnidade"
				glbSQL = glbSQL & " Set idOperacao = 'O'"
				glbSQL = glbSQL & " , dsOrgaoUnidade = '" & Replace(racDados("dsOrgaoUnidade").Value & "", "'", "''") & "'"
				' A blank cdTCE is written as '0'.
				glbSQL = glbSQL & " , cdTce = '" & If(racDados("cdTCE").Value = "", 0, racDados("cdTCE").Value) & "'"
				glbSQL = glbSQL & " , dsCampoAtuacao = '" & Replace(racDados("dsCampoAtuacao").Value & "", "'", "''") & "'"
				glbSQL = glbSQL & " , dsLegislacao = '" & Replace(racDados("dsLegislacao").Value & "", "'", "''") & "'"
				glbSQL = glbSQL & " , cdUnidadeGestora = '" & racDados("cdUnidadeGestora").Value & "'"
				glbSQL = glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
				glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
				glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
				glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
				If mskcdDepartamento.Visible = True Then
					glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
				End If
				
				If Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
					GoTo TrataErro
				End If
				
				If boolAlterouUGGestora = True Then
					
					' Propagates the restored management unit to the project/activity definitions,
					' their items and the values of this organ/unit in the current version.
					glbSQL = " Update PPADefinicaoProjAtividade "
					glbSQL = glbSQL & " Set cdUnidadeGestora = " & racDados("cdUnidadeGestora").Value
					glbSQL = glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
					glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
					glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
					glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
					If mskcdDepartamento.Visible = True Then
						glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
					End If
					
					If Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
						GoTo TrataErro
					End If
					
					glbSQL = " Update PPADefinicaoProjAtividadeItens "
					glbSQL = glbSQL & " Set cdUnidadeGestora = " & racDados("cdUnidadeGestora").Value
					glbSQL = glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
					glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
					glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
					glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
					glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
					
					If Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
						GoTo TrataErro
					End If
					
					glbSQL = " Update PPAValor "
					glbSQL = glbSQL & " Set cdUnidadeGestora = " & racDados("cdUnidadeGestora").Value
					glbSQL = glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
					glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
					glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
					glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
					glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
					
					If Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
						GoTo TrataErro
					End If
				End If
			Else
				' With no earlier row, an extinction can only be undone by deleting the
				' current-version row, and only if it carries the 'E' mark.
				If lblOperacao.Caption = "Registro Extinto" Then
					glbSQL = "DELETE FROM PPAOrgaoUnidade "
					glbSQL = glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
					glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
					glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
					glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
					glbSQL = glbSQL & " AND idOperacao = 'E'"
					If mskcdDepartamento.Visible = True Then
						glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
					End If
					
					If Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
						GoTo TrataErro
					End If
				Else
					' An altered record with no predecessor cannot be undone; the message is shown
					' through the rollback path.
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					strMensagem = "Não foi possível Desfazer Operação. Registro anterior não encontrado."
					GoTo TrataErro
				End If
			End If
			
		ElseIf lblOperacao.Caption = "Registro Incluído" Then 
			
			' An inclusion has no earlier state, so undoing it removes the row from the current
			' version.
			glbSQL = "DELETE * FROM PPAOrgaoUnidade "
			glbSQL = glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
			glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
			glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
			glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
			If mskcdDepartamento.Visible = True Then
				glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
			End If
			
			If Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
				GoTo TrataErro
			End If
		End If
		
		' The log records the form caption as the function and appends the organ code to the
		' service text.
		glbFuncao = Me.Caption
		glbServico = glbServico & ": código " & mskcdOrgao.Text
		' Commit happens only when logging succeeds; a false result falls through into TrataErro
		' and rolls everything back.
		If funIncluiLog(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, modConstantesGerais.glbFuncao, modConstantesGerais.glbServico, "A") Then
			sugCommitTrans()
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			subLimpaTudo()
			Exit Sub
		End If
' This is reached by GoTo on any failure and by fall-through from a failed log. It rolls back,
' shows strMensagem and resets the form and cursor.
TrataErro: 
		sugRollback()
		sugTrataMensagensSistema(strMensagem)
		subLimpaTudo()
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End If
End Sub

End Class
