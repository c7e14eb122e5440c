' Handles the address-tab events and record deletion for the representative registration form. The
' segment lookup builds a query in glbSQL, hands it to funConsultaTabela, and reads the chosen
' value back from glbItemSelect. Leaving the segment field either clears the segment-dependent
' labels or reloads the street position. The clear button resets the address fields and the
' contact grid. Deletion checks permission and links to proponents and suppliers, then removes
' rows from four tables inside one transaction and logs the operation.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support


Partial Public Class clrCadastroRepresentante
	Inherits SUControlador
	
#Region "Controladores"
	
#Region "UCs de Endereço"
	
	''' <summary>
	''' Fills the segment field from a pick list of the segments of the chosen street, each shown
	''' with its postal code and neighbourhood name.
	''' </summary>
	Public Sub msknrSegmento_ButtonClick()
		
		Try
			
			'Verifica País
			If Not supCampoPreenchido(mskcdPais) Then
				Exit Sub
			End If
			
			'Verifica UF
			If Not supCampoPreenchido(mskcdUF) Then
				Exit Sub
			End If
			
			'Verifica Município
			If Not supCampoPreenchido(mskcdMunicipio) Then
				Exit Sub
			End If
			
			'Verifica Logradouro
			If Not supCampoPreenchido(mskcdLogradouro) Then
				Exit Sub
			End If
			
			'Verifica Logradouro
			If Not funConsisteLogradouro(mskcdPais, mskcdUF, mskcdMunicipio, mskcdLogradouro) Then
				Exit Sub
			End If
			
			' Monta o SQL
			glbSQL = "SELECT PosicaoLogradouro.cdCEP, PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, Bairro.nmBairro"
			glbSQL = glbSQL & " From PosicaoLogradouro, Bairro"
			glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = Bairro.cdPais"
			glbSQL = glbSQL & " AND PosicaoLogradouro.cdUF = Bairro.cdUF"
			glbSQL = glbSQL & " AND PosicaoLogradouro.cdMunicipio = Bairro.cdMunicipio"
			glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
			' VB.Val reads the leading number of the text, so "12a" becomes 12 and non-numeric
			' text becomes 0.
			glbSQL = glbSQL & " AND PosicaoLogradouro.cdPais =  " & CStr(VB.Val(mskcdPais.Text))
			glbSQL = glbSQL & " AND PosicaoLogradouro.cdUF = " & CStr(VB.Val(mskcdUF.Text))
			glbSQL = glbSQL & " AND PosicaoLogradouro.cdMunicipio =  " & CStr(VB.Val(mskcdMunicipio.Text))
			glbSQL = glbSQL & " AND PosicaoLogradouro.cdLogradouro = " & CStr(VB.Val(mskcdLogradouro.Text))
			glbSQL = glbSQL & " ORDER BY PosicaoLogradouro.DsSegmento"
			
			' The lookup routine shares state through globals, so glbSQL and this message must be
			' set before the call.
			glbMensagemConsulta = "Não há Descrições de Segmento cadastradas para este Logradouro!"
			
			funConsultaTabela(17, "", False)
			' An empty glbItemSelect means the user closed the list without choosing.
			If glbItemSelect <> "" Then
				msknrSegmento.Text = glbItemSelect
				' Resetting the global keeps a later lookup from reusing this selection.
				glbItemSelect = VB6VariantMethods.Null6
				' Foi efetuado Duplo Click
				modRotinas.SendKeys("{TAB}", False)
			End If
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
		
	End Sub
	
	Public Sub msknrSegmento_Leave()
		
		Try
			
			If Not supValidaCampo(msknrSegmento) Then Exit Sub
			
			' An empty segment clears the dependent fields only when a street code is present;
			' with no street it is left alone.
			If Val(mskcdLogradouro.Text) > 0 Then
				
				If Not supCampoPreenchido(mskcdLogradouro) Then Exit Sub
				
				If Not supCampoPreenchido(msknrSegmento) Then
					msknrImovel.Clear()
					lbldsSegmento.Caption = ""
					lblnmBairro.Caption = ""
					lblCep.Caption = ""
					
					' Sends focus back to the segment field on tab index 1.
					supVoltaCampoComSSTab(tabPrincipal, msknrSegmento, 1)
					Exit Sub
				End If
			End If
			' The position is reloaded only when both municipality and street codes are positive.
			If Val(mskcdMunicipio.Text) > 0 And Val(mskcdLogradouro.Text) > 0 Then subCarregaPosicaoLogradouro()
			
		Catch ex As Exception
			' Errors here only reset the mouse pointer and show no message.
			Screen6.MousePointer = 0
		End Try
		
	End Sub
	
	Public Sub picLimpa_Click()
		
		Try
			
			' Limpa toda a tela
			
			mskcdPais.Enabled = True
			mskcdPais.Clear()
			mskcdUF.Enabled = True
			mskcdUF.Clear()
			mskcdMunicipio.Enabled = True
			mskcdMunicipio.Clear()
			txtdsComplementoLogradouro.Clear()
			msknrImovel.Clear()
			msknrImovelExtra.Clear()
			mskdsBairroExtra.Clear()
			mskdsLogradouroExtra.Clear()
			mskcdCepExtra.Clear()
			mskcdLogradouro.Clear()
			msknrSegmento.Clear()
			lbldsSegmento.Caption = ""
			lblnmBairro.Caption = ""
			lblCep.Caption = ""
			
			' ReDim to 0 keeps a single element, which empties the contact list; the grid rows are
			' zeroed to match it.
			ReDim locContato(0)
			trgContato.Rows = 0
			trgContato.Refresh(0)
			
			supVoltaCampoComSSTab(tabPrincipal, mskcdPais, 1)
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
		
	End Sub
	
#End Region '"UCs de Endereço"
	
	''' <summary>
	''' Deletes the current representative after the permission, confirmation and link checks.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		
		' Errors before the transaction go to Trata_Erro, which only shows the message. From the
		' later handler change onward they go to Recupera_Erro.
		On Error GoTo Trata_Erro
		
		Dim rsRepresentanteLC As DAORecordset
		
		If Not supPermiteExclusao(Me.Form, False, True) Then
			Exit Sub
		End If
		
		If supConfirmaExclusao Then
			' The proponent check runs only under CM–LC integration, with the connection settings
			' chosen by which system is running.
			If (glbSistema.Sistema = enuSistemas.CM AndAlso glbSistema.IntegracaoLC.Integrado AndAlso funTestaIntegracao("LC", "CM", glbDataBaseLC, glbDataBaseODBCLC, glbPlataformaLC)) OrElse (glbSistema.Sistema = enuSistemas.LC AndAlso funTestaIntegracao("CM", "LC", glbDatabaseCM, glbDatabaseODBCCM, glbPlataformaCM)) Then
				glbSQL = "SELECT DISTINCT P.cdFornecedor, F.nmFornecedor FROM PROPONENTE P INNER JOIN FORNECEDOR F"
				glbSQL = glbSQL & " ON P.cdFornecedor = F.cdFornecedor "
				glbSQL = glbSQL & " WHERE  cdRepLegal = " & CStr(VB.Val(mskcdRepresentante.Text))
				glbSQL = glbSQL & " ORDER BY P.cdFornecedor"
				
				If glbSistema.Sistema = enuSistemas.CM Then
					If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBCLC, TipoRecordset.dbI2_Select, glbPlataformaLC, rsRepresentanteLC) Then
						supRollback()
						GoTo Recupera_Erro
					End If
				Else
					If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbI2_Select, glbPlataforma, rsRepresentanteLC) Then
						supRollback()
						GoTo Recupera_Erro
					End If
				End If
				
				' Any row means the representative is the legal representative of a proponent, so
				' deletion stops.
				If Not rsRepresentanteLC.EOF Then
					supSMsgBox("Exclusão não permitida, pois o Representante " & txtnmRepresentante.Text & " é o Representante Legal em um ou mais Processos. ", 48)
					rsRepresentanteLC.Close()
					supVoltaCampo((txtnmRepresentante))
					Exit Sub
				End If
				rsRepresentanteLC.Close()
			End If
			
			' The supplier-link confirmation applies only when glfFornecedorRep has elements above
			' index 0.
			If VB6ArrayMethods.UBound6(glfFornecedorRep, 1) > 0 Then
				
				glbSQL = "SELECT * FROM FORNECEDORREPRESENTANTE" & " WHERE cdRepresentante = " & CStr(VB.Val(mskcdRepresentante.Text))
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbI2_Select, glbPlataforma, rsRepresentanteLC) Then
					supRollback()
					GoTo Recupera_Erro
				End If
				
				If rsRepresentanteLC.EOF = False Then
					If supFMsgBox("Este Representante está relacionado com um ou mais Fornecedores. Ao excluir o Representante o relacionamento com os Fornecedores também será eliminado." & Chr(13) & Chr(10) & "Confirma a operação?", vbYesNo + vbQuestion, 0) = vbNo Then
						rsRepresentanteLC.Close()
						supVoltaCampo((txtnmRepresentante))
						Exit Sub
					End If
				End If
				
				rsRepresentanteLC.Close()
			End If
			
			' Pointer 11 is the hourglass.
			Screen6.MousePointer = 11
			
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
				Exit Sub
			End If
			
			' From here on, failures are routed to Recupera_Erro so that deadlocks can be retried.
			On Error GoTo Recupera_Erro
			
			'Begin Transaction
			supBeginTrans()
			
			glbSQL = "DELETE FROM Representante WHERE cdRepresentante = " & CStr(VB.Val(mskcdRepresentante.Text))
			' On a failed delete, the transaction is rolled back and the deletion stops.
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbI2_Delete, glbPlataforma) Then
				supRollback()
				Exit Sub
			End If
			
			glbSQL = "DELETE FROM EnderecoRepresentante" & " WHERE cdRepresentante = " & CStr(VB.Val(mskcdRepresentante.Text))
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbI2_Delete, glbPlataforma) Then
				supRollback()
				Exit Sub
			End If
			
			glbSQL = "DELETE FROM ContatosRepresentante"
			glbSQL = glbSQL & " WHERE cdRepresentante = " & CStr(VB.Val(mskcdRepresentante.Text))
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbI2_Delete, glbPlataforma) Then
				supRollback()
				GoTo Recupera_Erro
			End If
			
			glbSQL = "DELETE FROM FORNECEDORREPRESENTANTE"
			glbSQL = glbSQL & " WHERE cdRepresentante = " & CStr(VB.Val(mskcdRepresentante.Text))
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbI2_Delete, glbPlataforma) Then
				supRollback()
				GoTo Recupera_Erro
			End If
			
			' If logging fails, all four deletes are rolled back. The form is cleared in either
			' case.
			If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC Representante:" & mskcdRepresentante.Text & " cdFornecedor:  " & "nmRepresentante: " & clsSQL.StringToSQL(txtnmRepresentante.Text, False)) Then
				
				supRollback()
				
			Else
				
				'End Transaction
				supCommitTrans()
				
			End If
			
			supLimpaForm(Me.Form)
			
		End If
		
		Exit Sub
		
Recupera_Erro: 
		
		' supVerificaErro classifies the error: 1 retries, 2 treats the record as already gone,
		' and anything else gives up silently.
		Select Case supVerificaErro(Err)
			
			Case 1 'Deadlock - Repete o processo
				' Resume re-executes the statement that raised the error.
				Resume 
				
			Case 2 'Registro já excluido por outra estação
				supLimpaForm(Me.Form)
				
			Case Else
				Exit Sub
				
		End Select
		
		Exit Sub
		
' Reached only for errors raised before the transaction began.
Trata_Erro: 
		
		' Mostra Mensagem
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		
	End Sub
	
#End Region '"Controladores"
	
End Class
