' Maintains the SELLEBEXConcurso table, a code cdConcurso with a description DsConcurso, through a
' form with a code field mskcd and a description field txtDs. A row reaches the form in one of
' three ways: the four navigation buttons, the lookup dialog, or typing a code and leaving the
' field. Each path loads one row into snpWk and calls TestaLido to copy it into the fields, after
' which the code field is locked. The button bar saves by insert or update, deletes after
' confirmation when no SELLEBEXDadosConcurso rows use the code, and clears the form while
' proposing the next free code. SQL text is built in the shared glbSQL, and queries given no
' recordset leave their result in glbSnapShot for the caller to read.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Statement
Imports VBLibrary.VB6.Compatibility
Imports VBLibrary.VB6.Diagnostics
Imports VBLibrary.VB6.Convert
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls


Partial Public Class frmSELLEBEXConcurso
	Inherits frmBase

	''' <summary>
	''' Starts True in Form_Load so that the first Form_Paint clears the form once and sets it back
	''' to False.
	''' </summary>
	Dim locPrimeiraVez As Short
	''' <summary>
	''' Set True by TestaLido once a row is shown; set back to 0 by Leitura with no match, by
	''' mskcd_Leave and by each navigation handler after a successful read.
	''' </summary>
	Dim locTopicoExiste As Short
	Dim x As Short
	
	''' <summary>
	''' Working recordset holding the row TestaLido copies into the form; navigation fills it by
	''' cloning glbSnapShot, Leitura by passing it to supCreateRecordset, and both close it after
	''' use.
	''' </summary>
	Dim snpWk As DAORecordset
		
	Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
		
		On Error GoTo Trata_Erro
		
		' The click goes on only when the focused window is this button; a click raised while
		' focus is elsewhere is ignored.
		If GetFocus() <> cmdAnterior.hWnd Then
			Exit Sub
		End If
		
		' Disabled during the query and enabled again on both the EOF path and the success path.
		cmdAnterior.Enabled = False
		
		Screen.MousePointer = vbHourglass
		
		glbSQL = "SELECT * FROM SELLEBEXConcurso WHERE cdConcurso in"
		
		' The subquery finds the largest code below the one shown: with codes 3, 7 and 12 stored
		' and 10 in the field, max gives 7 and that row is loaded. An empty field gives Val 0, so
		' the search is for codes below 0.
		glbSQL = glbSQL & " (SELECT max(cdConcurso) FROM SELLEBEXConcurso WHERE cdConcurso < " & CInt(Val(mskcd.Text)) & ")"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		' No smaller code: the current row stays, and focus returns to the code field if it is
		' still editable, else to the description.
		If glbSnapShot.EOF Then
			
			glbSnapShot.Close()
			
			Screen.MousePointer = vbDefault
			
			cmdAnterior.Enabled = True
			
			If mskcd.Enabled Then
				Call supVoltaCampo(mskcd)
			Else
				Call supVoltaCampo(txtDs)
			End If
			
			Exit Sub
			
		End If
		
		' The row is cloned so glbSnapShot can be closed before TestaLido reads the fields from
		' snpWk.
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()
		TestaLido()
		
		' Once a stored row is on screen, the delete and save buttons follow this form's
		' permission checks.
		sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Limpa", True)
		
		' The code of a loaded row is locked; Limpa_form makes it editable again.
		mskcd.Enabled = False
		
		Call supVoltaCampo(txtDs)
		
		cmdAnterior.Enabled = True
		
		snpWk.Close()
		locTopicoExiste = 0
		
		Screen.MousePointer = vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown
		
	End Sub
	
	Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
		
		On Error GoTo Trata_Erro
		
		DoEvents()
		
		Screen.MousePointer = vbHourglass
		
		' These globals describe the lookup for supConsultaTabela: the table, the bracketed
		' columns with their widths and headers, and cdConcurso as the column whose value comes
		' back in glbItemSelect.
		glbTituloConsulta = "Tipo Regime"
		glbNomeTabela = "SELLEBEXConcurso"
		glbCampo = "[cdConcurso][DsConcurso]"
		glbTamanhoColunas = "7 120"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdConcurso"
		
		glbSQL = "SELECT * FROM SELLEBEXConcurso"
		
		glbSQL = glbSQL + " ORDER BY cdConcurso"
		
		' Platform 1 passes the database by name with no connect string; any other value passes
		' the ODBC connect string instead.
		If glbPlataforma = 1 Then
			glbConnect = ""
			glbNomeDatabase = glbDataBaseEmpresa.Name
		Else
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
		End If
		
		supConsultaTabela("", Nothing)
		
		' An empty glbItemSelect means nothing was chosen, so focus returns to the code field;
		' otherwise the chosen code is read as if it had been typed.
		If glbItemSelect <> "" Then
			mskcd.Text = glbItemSelect
			Leitura()
		Else
			supVoltaCampo(mskcd)
		End If
		
		Screen.MousePointer = vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Dim resp As String
		
		resp = ""
		
		' The confirmation text is set only for a code above 0; otherwise resp stays empty.
		If Val(mskcd.Text) > 0 Then
			resp = "M0002 - Confirma a exclusão?"
		End If
		
		' Deletion is refused while SELLEBEXDadosConcurso still has rows for this code.
		glbSQL = "SELECT * FROM SELLEBEXDadosConcurso WHERE cdConcurso = " & Val(mskcd.Text)
		' A failed query jumps to the handler below even though On Error is not yet active at this
		' point.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma) Then GoTo Trata_Erro
		
		If Not glbSnapShot.EOF Then
			supSMsgBox("Existem Dados cadastrados para este Concurso!", vbExclamation)
			Exit Sub
		End If
		glbSnapShot.Close()
		
		' Authorization, the transaction and the delete run only after the user answers Yes.
		If supFMsgBox(resp, vbYesNo + vbQuestion, 0) = vbYes Then
			
			On Error GoTo Trata_Erro
			
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
				Screen.MousePointer = vbDefault
				Exit Sub
			End If
			
			Call supBeginTrans()
			
			glbSQL = "DELETE FROM  SELLEBEXConcurso"
			glbSQL = glbSQL & " WHERE cdConcurso = " & Val(mskcd.Text)
			
			' If the DELETE fails, the transaction is rolled back before the error handler runs.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSQLExecute, glbPlataforma) Then
				Call supRollback()
				GoTo Trata_Erro
			End If
			
			Call supCommitTrans()
			
			supLimpaForm(Me)
			
		End If
		
		Exit Sub
		
Trata_Erro: 
		
		Screen.MousePointer = vbDefault
		
		' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
		' clears the form, and any other value just leaves the handler.
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
				Call supLimpaForm(Me)
		End Select
		
	End Sub
	
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		' Saving needs the form's save permission and both the code and the description filled in.
		If Not supPermiteGravacao(Me, False, True) Then Exit Sub
		
		If Not supCampoPreenchido(mskcd) Then Exit Sub
		If Not supCampoPreenchido(txtDs) Then Exit Sub
		
		Screen.MousePointer = vbHourglass
		
		On Error GoTo Trata_Erro
		
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		' On platform 1 the handler stops here and nothing is written.
		If glbPlataforma = 1 Then
			On Error GoTo 0
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		Call supBeginTrans()
		
		' Inside the transaction, an existence check on the code decides between INSERT and
		' UPDATE; its result goes to snpWork rather than glbSnapShot.
		glbSQL = "SELECT TOP 1 * FROM SELLEBEXConcurso "
		glbSQL = glbSQL & " where   cdConcurso = " & Val(mskcd.Text)
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma, snpWork) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		If snpWork.EOF Then
			
			glbSQL = "INSERT INTO SELLEBEXConcurso ("
			glbSQL = glbSQL & "cdConcurso, "
			glbSQL = glbSQL & "DsConcurso) VALUES ("
			glbSQL = glbSQL & Val(mskcd.Text) & ", "
			' The description goes through supDuplicaAspas and is wrapped in Chr(34) double
			' quotes; the code is written as the number from Val.
			glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
			
		Else
			
			glbSQL = "UPDATE SELLEBEXConcurso SET "
			glbSQL = glbSQL & "DsConcurso = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)
			glbSQL = glbSQL & "WHERE cdConcurso = " & Val(mskcd.Text)
			
		End If
		
		snpWork.Close()
		
		' Rolls back on failure and commits on success; either way the form is cleared afterwards.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSQLExecute, glbPlataforma) Then
			
			Call supRollback()
			
		Else
			
			Call supCommitTrans()
			
		End If
		
		supLimpaForm(Me)
		
		Exit Sub
		
Trata_Erro: 
		
		Screen.MousePointer = vbDefault
		
		' Same outcomes as in the delete handler: 1 retries the statement, 2 clears the form.
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
				Call supLimpaForm(Me)
		End Select
		
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		
		On Error GoTo Trata_Erro
		
		' Limpa_form empties the fields before sequencia writes the proposed next code into mskcd.
		Limpa_form()
		sequencia()
		supVoltaCampo(mskcd)
		
		Me.MousePointer = vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
		
		On Error GoTo Trata_Erro
		
		If GetFocus() <> cmdPrimeiro.hWnd Then
			Exit Sub
		End If
		
		
		cmdPrimeiro.Enabled = False
		
		Screen.MousePointer = vbHourglass
		
		' Lowest code by ascending order; on an empty table the EOF path leaves the form
		' unchanged.
		glbSQL = "SELECT TOP 1 * FROM SELLEBEXConcurso ORDER BY cdConcurso"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			Screen.MousePointer = vbDefault
			cmdPrimeiro.Enabled = True
			Exit Sub
		End If
		
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()
		TestaLido()
		
		sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Limpa", True)
		
		mskcd.Enabled = False
		
		Call supVoltaCampo(txtDs)
		
		cmdPrimeiro.Enabled = True
		
		Screen.MousePointer = vbDefault
		
		locTopicoExiste = 0
		
		snpWk.Close()
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown
		
	End Sub
	
	Private Sub cmdProximo_Click() Handles cmdProximo.Click
		
		On Error GoTo Trata_Erro
		
		If GetFocus() <> cmdProximo.hWnd Then
			Exit Sub
		End If
		
		cmdProximo.Enabled = False
		
		Screen.MousePointer = vbHourglass
		
		' Next code above the one shown: with 3, 7 and 12 stored and 7 in the field, 12 is loaded;
		' from 12 nothing matches and the EOF path keeps the row.
		glbSQL = "SELECT TOP 1 * FROM SELLEBEXConcurso WHERE cdConcurso > " & CInt(Val(mskcd.Text)) & " ORDER BY cdConcurso "
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		If glbSnapShot.EOF Then
			
			glbSnapShot.Close()
			Screen.MousePointer = vbDefault
			cmdProximo.Enabled = True
			If mskcd.Enabled Then
				Call supVoltaCampo(mskcd)
			Else
				Call supVoltaCampo(txtDs)
			End If
			
			Exit Sub
			
		End If
		
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()
		TestaLido()
		
		sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Limpa", True)
		
		mskcd.Enabled = False
		
		Call supVoltaCampo(txtDs)
		
		cmdProximo.Enabled = True
		
		snpWk.Close()
		locTopicoExiste = 0
		
		Screen.MousePointer = vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown
		
	End Sub
	
	Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
		
		On Error GoTo Trata_Erro
		
		If GetFocus() <> cmdUltimo.hWnd Then
			Exit Sub
		End If
		
		cmdUltimo.Enabled = False
		
		Screen.MousePointer = vbHourglass
		
		' Highest code, by descending order.
		glbSQL = "SELECT TOP 1 * FROM SELLEBEXConcurso ORDER BY cdConcurso DESC"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			Screen.MousePointer = vbDefault
			cmdUltimo.Enabled = True
			Exit Sub
		End If
		
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()
		TestaLido()
		
		sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
		
		sbbButtonBar.set_ButtonEnabled("Limpa", True)
		
		mskcd.Enabled = False
		
		Call supVoltaCampo(txtDs)
		
		cmdUltimo.Enabled = True
		
		snpWk.Close()
		
		locTopicoExiste = 0
		
		Screen.MousePointer = vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown
		
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		
		On Error GoTo Trata_Erro
		
		ajustaPropriedadesPadrao(Me)
		
		' locPrimeiraVez defers supLimpaForm to the first Paint, while the fields are cleared and
		' a new code proposed now.
		locPrimeiraVez = True
		
		Limpa_form()
		sequencia()
		
		Screen.MousePointer = vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub Form_Paint() Handles MyBase.Paint
		
		On Error GoTo Trata_Erro
		' Runs once: the flag is cleared before supLimpaForm, so later repaints skip it.
		If locPrimeiraVez = True Then
			locPrimeiraVez = False
			supLimpaForm(Me)
		End If
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		On Error GoTo Trata_Erro
		
		Exit Sub
		
Trata_Erro: 
		
		Resume Next
		
	End Sub
	
	''' <summary>
	''' Looks up the code in mskcd and shows its row; with no match the form stays blank for a new
	''' record under that code. It has no handler of its own, so errors go to the caller's handler.
	''' </summary>
	Private Sub Leitura()
		
		sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
		
		' The code is locked even when no row matches, so the typed code is kept for an insert.
		mskcd.Enabled = False
		txtDs.Text = ""
		
		
		glbSQL = "SELECT * FROM SELLEBEXConcurso where cdConcurso = " & Val(mskcd.Text)
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma, snpWk) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		' No row: Exclui is left as it was, and only Grava follows permission.
		If snpWk.EOF Then
			locTopicoExiste = 0
			snpWk.Close()
			Exit Sub
		End If
		
		TestaLido()
		snpWk.Close()
		
		sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
		
		supVoltaCampo(txtDs)
		
		DoEvents()
		
	End Sub
	
	''' <summary>
	''' Resets the form to new-record state: empty fields, an editable code, and save and delete
	''' disabled.
	''' </summary>
	Private Sub Limpa_form()
		
		On Error GoTo Trata_Erro
		
		mskcd.Text = ""
		txtDs.Text = ""
		
		mskcd.Enabled = True
		
		sbbButtonBar.set_ButtonEnabled("Grava", False)
		sbbButtonBar.set_ButtonEnabled("Exclui", False)
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
		
		On Error GoTo Trata_Erro
		
		Select Case KeyCode
			
			Case vbKeyUp 
				
				
			Case vbKeyDown 
				
				
			Case vbKeyF11
				
				
		End Select
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub mskcd_Leave() Handles mskcd.Leave
		On Error GoTo Trata_Erro

		' Invalid input ends here, and an empty code sends focus back; otherwise the flag is reset
		' and the row is read.
		If Not supValidaCampo(mskcd) Then Exit Sub

		If Not supCampoPreenchido(mskcd) Then
			supVoltaCampo(mskcd)
			Exit Sub
		End If
		locTopicoExiste = 0
		Leitura()
		Exit Sub

Trata_Erro:

		supTrataErro(Err, vbNullString)

	End Sub
	
	''' <summary>
	''' Proposes the next code as one more than the highest stored: with a maximum of 12 the field
	''' gets 13, and on an empty table MAX is null so it gets 1.
	''' </summary>
	Private Sub sequencia()
		
		glbSQL = "SELECT MAX(cdConcurso) as Ultimo FROM SELLEBEXConcurso "
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDBOpenSnapShot, glbPlataforma) Then
			Screen.MousePointer = vbDefault
			Exit Sub
		End If
		
		If Not IsNull(glbSnapShot.Item("Ultimo").Value) Then
			mskcd.Text = glbSnapShot.Item("Ultimo").Value + 1
		Else
			mskcd.Text = "1"
		End If
		
		glbSnapShot.Close()
		
	End Sub
	
	''' <summary>
	''' Copies the current snpWk row into the fields, so callers check EOF first. A null or blank
	''' description shows as an empty text box.
	''' </summary>
	Private Sub TestaLido()
		
		mskcd.Text = snpWk.Item("cdConcurso").Value
		
		If IsNullOrSpace(snpWk.Item("DsConcurso").Value) Then
			txtDs.Text = ""
		Else
			txtDs.Text = snpWk.Item("DsConcurso").Value
		End If
		
		locTopicoExiste = True
		
	End Sub
	
	Private Sub txtDs_Leave() Handles txtDs.Leave
		
		On Error GoTo Trata_Erro
		
		Call supValidaCampo(txtDs)
		
		Exit Sub
		
Trata_Erro: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
End Class
