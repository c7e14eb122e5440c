' Maintains the single parameter row of the RMIPParametros table: an organ code and two adjustment
' values. On load the boxes are cleared and the first stored row, if any, is copied into them.
' Saving deletes every row and inserts one new row in a transaction, and deleting removes all
' rows. A True return from supCreateRecordset is treated as a failed statement, so the transaction
' is rolled back. Field events and reads decide whether the Grava and Exclui buttons are enabled.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmRMIPParametrização
	Inherits frmBase
	
	Private locPrimeiraVez As Short
	''' <summary>
	''' Set True when a stored row was loaded by TestaLido, and False when the table is empty or the
	''' statutory value is edited.
	''' </summary>
	Private locTopicoExiste As Short
	
	Private x As Short
	Private snpWk As VBLibrary.DAORecordset
	
	Private Sub mskcdOrgao_KeyPress(ByRef KeyAscii As Short) Handles mskcdOrgao.KeyPress
		Try
			
			'Preenchidos somente numeros
			If Not (KeyAscii >= Microsoft.VisualBasic.Asc("0") And KeyAscii <= Microsoft.VisualBasic.Asc("9")) Then
				' A zero KeyAscii discards the keystroke, so only digits 0-9 reach the box; a
				' minus sign or comma is dropped.
				KeyAscii = 0
			End If
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub mskcdOrgao_Leave() Handles mskcdOrgao.Leave
		Try
			
			If Not supValidaCampo(mskcdOrgao) Then
				Exit Sub
			End If
			
			' An empty code is stored as "0", which is also what CLng(Val("")) would give when
			' saving.
			If mskcdOrgao.Text = "" Then
				mskcdOrgao.Text = "0"
			End If
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub mskvlCLT_Change() Handles mskvlCLT.Change
		Try
			
			If Not supValidaCampo(mskvlCLT) Then
				Exit Sub
			End If
			
			' Save permission is checked again on every change, so Grava follows the current field
			' state.
			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Dim msg As String
		msg = "M0002 - Confirma a exclusão?"
		If supFMsgBox(msg, vbQuestion + vbYesNo, 0) = vbYes Then
			On Error GoTo Erro_Grava
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			supBeginTrans()
			
			glbSQL = "DELETE from RMIPParametros "
			' True means the delete failed: roll back and keep the form; otherwise commit and
			' clear it.
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecutePermissionSQL, glbPlataforma) Then
				supRollback()
			Else
				supCommitTrans()
				supLimpaForm(Me)
			End If
		End If
		Exit Sub
		
Erro_Grava: 
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' A result of 1 retries the failing statement with Resume, 2 clears the form, and any
		' other value leaves it as it is.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
			Case Else
				Exit Sub
		End Select
		supLimpaForm(Me)
	End Sub
	
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		'Grava os dados da base
		
		If Not supPermiteGravacao(Me, False, True) Then
			Exit Sub
		End If
		
		'Testa se os campos de preenchimento obrigatorio foram preenchidos
		If Not supCampoPreenchido(mskvlEstatutario) Then
			Exit Sub
		End If
		If Not supCampoPreenchido(mskvlCLT) Then
			Exit Sub
		End If
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		On Error GoTo Erro_Grava
		
		'Testa se o usuário tem permissão para gravar o registro
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		' Both branches run the same delete-then-insert: platform 1 falls into it directly, and
		' every other platform jumps to the Exclui label.
		If glbPlataforma = 1 Then
		
Exclui: 
			'Exclui REgistro caso ele exista
			supBeginTrans()
			
			glbSQL = "DELETE from RMIPParametros "
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecutePermissionSQL, glbPlataforma) Then
				supRollback()
			Else
				' Str always writes a period as the decimal mark and Val reads only a period, so
				' the masked text is first converted to that format before it is placed in the
				' SQL.
				glbSQL = "Insert into RMIPParametros (cdOrgao, vlReajusteCLT, vlReajusteEstatutario) values( " & CLng(Val(mskcdOrgao.Text)) & "," & Str(Val(supConverteNumeroFormatoAmericano(mskvlCLT.Text))) & "," & Str(Val(supConverteNumeroFormatoAmericano(mskvlEstatutario.Text))) & ")"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecutePermissionSQL, glbPlataforma) Then
					supRollback()
				Else
					supCommitTrans()
				End If
			End If
			' Runs after both commit and rollback, so a failed save still empties the boxes.
			supLimpaForm(Me)
		Else
			GoTo Exclui
		End If
		Exit Sub
		
Erro_Grava: 
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Select Case supVerificaErro(Err)
			Case 1
				' Resume re-executes the statement that raised the error.
				Resume
			Case 2
				supLimpaForm(Me)
		End Select
		
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Try
			
			Limpa_form()
			
			supVoltaCampo(mskcdOrgao)
			Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub Form_Load()
		Try
			
			ajustaPropriedadesPadrao(Me)
			' Assigning True to a Short stores -1.
			locPrimeiraVez = True
			Limpa_form()
			Leitura()
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub Form_Paint()
		Try
			
			If locPrimeiraVez = True Then
				locPrimeiraVez = False
			End If
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
		On Error GoTo Erro_Close
		Exit Sub
Erro_Close: 
		Resume Next
	End Sub
	
	Private Sub Leitura()
		
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
		
		glbSQL = "SELECT * FROM RMIPParametros"
		' A True return means the read failed; the boxes stay empty and both buttons stay
		' disabled.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supReadPermissionSQL, glbPlataforma, snpWk) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		' No rows found: Exclui stays disabled because Limpa_form has just turned it off.
		If snpWk.EOF Then
			locTopicoExiste = False
			snpWk.Close()
			Exit Sub
		End If
		
		' Only the first row is copied, and it must be read before snpWk is closed.
		TestaLido()
		
		snpWk.Close()
		
		'Trecho inserido para permitir excluir registro no caso de não existir
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
		
		DoEvents6()
	End Sub
	
	Private Sub Limpa_form()
		Try
			
			mskvlEstatutario.Text = ""
			mskvlCLT.Text = ""
			mskcdOrgao.Text = ""
			mskvlEstatutario.Enabled = True
			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Exclui") = False
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub mskvlEstatutario_Leave() Handles mskvlEstatutario.Leave
		Try
			
			If Not supValidaCampo(mskvlEstatutario) Then
				Exit Sub
			End If
			' Editing this value clears the flag that a stored row is being shown.
			locTopicoExiste = False
			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Private Sub TestaLido()
		' Reads the current row of snpWk, so it needs an open recordset that is not at EOF.
		mskvlEstatutario.Text = snpWk("vlReajusteEstatutario").Value
		mskvlCLT.Text = snpWk("vlReajusteCLT").Value
		mskcdOrgao.Text = snpWk("cdOrgao").Value
		locTopicoExiste = True
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		Label7 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_001})
		lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
		MyBase.ObjectIsInitializing = False
	End Sub
End Class
