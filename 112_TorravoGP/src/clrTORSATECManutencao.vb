''' <summary>
''' Maintains the InFundef flag in TORSATECCadastro for each employee matricula and contract, either
''' for one employee or for a whole filtered set of employees. In individual mode the three employee
''' fields feed SelecaoFuncionario. Its AposSelecaoCompleta event calls LeCadastro, which sets the
''' shared locExiste flag; that flag then chooses INSERT or UPDATE in sbbButtonBar_Grava and decides
''' whether Exclui is enabled. In collective mode the Seleciona button fills dadosSelecaoFuncionario
''' through the selection form, and Grava or Exclui with an empty matricula go to
''' subGravaSelecionados, which runs set-based SQL inside a transaction. LimpaCampo clears locExiste
''' and disables both buttons, so a fresh read must come before the next individual save.
''' </summary>
Public Class clrTORSATECManutencao
	Inherits SULibrary.SUControlador
	'Manutencao Simples
	Dim dadosSelecaoFuncionario As New Seleciona
	''' <summary>
	''' Holds 0 or -1 (True stored in a Short), set by LeCadastro and cleared by LimpaCampo and
	''' Inicializacao_de_Campos; because only these two values occur, the bitwise Not tests in
	''' sbbButtonBar_Grava act as logical negation.
	''' </summary>
	Dim locExiste As Short
	Dim SnpPessoa As VBLibrary.DAORecordset
	''' <summary>
	''' Opened by LeCadastro and read by MostraDados before LeCadastro closes it, so MostraDados
	''' must run while it is still open.
	''' </summary>
	Dim snpCadastro As VBLibrary.DAORecordset
	''' <summary>
	''' Set to True in Form_Load so that Form_Paint clears the form on the first paint only.
	''' </summary>
	Dim locPrimeiraVez As Short
	''' <summary>
	''' Reset to 0 at the start of each collective run and set to -1 when the user confirms
	''' cancelling in cmdCancelaProcesso_Click.
	''' </summary>
	Dim GlfCancela As Short
	''' <summary>
	''' WithEvents lets AposSelecaoCompleta reach SelecaoFuncionario_AposSelecaoCompleta, which is
	''' the only path in this class to LeCadastro.
	''' </summary>
	Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

	''' <summary>
	''' Used by the option buttons: False locks the individual-employee fields and lookup button for
	''' collective mode, True unlocks them.
	''' </summary>
	Public Sub DesabilitaCampos(ByVal PEnabled)
		txtNmFuncionario.Enabled = PEnabled
		txtCdMatricula.Enabled = PEnabled
		mskSqContrato.Enabled = PEnabled
		CmdBotaoConsultaEspecifica.Enabled = PEnabled
	End Sub

	''' <summary>
	''' Applies the flag to every employee matched by dadosSelecaoFuncionario. PGrava nonzero
	''' inserts the missing rows and then updates all matched rows; PGrava zero deletes the matched
	''' rows. nomeBotao is the permission checked against the menu.
	''' </summary>
	Public Sub subGravaSelecionados(ByVal PGrava As Short, ByVal nomeBotao As String)
		Dim sqlRec As VBLibrary.DAORecordset
		Dim Rec As VBLibrary.DAORecordset
		Dim Cadastro As VBLibrary.DAORecordset
		Dim x As String = ""
		Dim Funcionario As Object = Nothing

		If PGrava <> 0 Then
			x = "Atualizando"
		Else
			x = "Excluindo"
		End If

		If SULibrary.modSULIB.supAmbienteDesktop Then
			pnlAviso.Visible = True
		End If
		' The cancel button is shown for the length of the run, and the cancel flag starts at 0 so
		' an earlier cancellation does not carry over.
		cmdCancelaProcesso.Visible = True
		GlfCancela = 0

		On Error GoTo L6

		'Verificar Autorizacao
		If Not (SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, nomeBotao)) Then
			VBLibrary.VB6Methods.Screen6.MousePointer = 0
			Exit Sub
		End If

		'Grava / Atualiza registros
		SULibrary.modSUSQL.supBeginTrans()
		If SULibrary.modSULIB.supAmbienteDesktop Then
			pnlAviso.Caption = "Aguarde... " & x & " Cadastro."
		End If
		' Lets the panel caption repaint before the long-running SQL starts.
		VBLibrary.VB6Methods.DoEvents6()
		Funcionario = "Funcionario"
		' A per-run work table is built when the selection's end month/year differs from
		' glbDtRef's, or when the cedência or função filters are on. Otherwise the statements read
		' Funcionario directly. Form_Load sets dtAte to glbDtRef, so an untouched selection keeps
		' the direct path.
		If (VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) <> False) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

			' The work table name is "Work" plus the timer value padded to six digits, so 45296.2
			' gives Work045296.
			Funcionario = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
			modGPLIB.subTabWorkFuncionarioCriacao(Funcionario, dadosSelecaoFuncionario, 0, 0, 0)

		End If

		If PGrava <> 0 Then
			SULibrary.modSULIB.glbSQL = "Insert into TORSATECCadastro "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Select "
			' The checkbox value is emitted as a literal column, so a checked box selects "1 as
			' InFundef" for every inserted row.
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Funcionario.CdMatricula, " & "Funcionario.SqContrato, " & chkFundef.Value & " as InFundef"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM Funcionario "
			' NOT EXISTS inserts only matricula/contract pairs missing from TORSATECCadastro. Rows
			' that are already there are left for the UPDATE below, so repeated runs add no
			' duplicates.
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where not exists(Select cdMatricula from TORSATECCadastro"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               where TORSATECCadastro.cdMatricula = Funcionario.cdMatricula"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               and TORSATECCadastro.SqContrato = Funcionario.SqContrato)"
			' funSQLSelecao appends the selection filter inside the NOT EXISTS statement. When a
			' work table exists, the finished text is passed through
			' subTabWorkFuncionarioSubstituicao with that table's name.
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & funSQLSelecao(Funcionario, dadosSelecaoFuncionario)
			If Funcionario <> "Funcionario" Then
				SULibrary.modSULIB.glbSQL = subTabWorkFuncionarioSubstituicao(Funcionario, SULibrary.modSULIB.glbSQL)
			End If
			If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CHANGE, SULibrary.modSUSQL.glbPlataforma, sqlRec) Then
				Exit Sub
			End If
			SULibrary.modSULIB.glbSQL = "update TORSATECCadastro  "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Set InFundef = " & chkFundef.Value
			' The IN subquery joins both tables on matricula and contract and reuses the same
			' selection filter, so only selected employees that already have a row are updated.
			' Its closing parenthesis is added after the filter and the substitution.
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdMatricula in(Select Funcionario.cdMatricula from TORSATECCadastro, Funcionario"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               where TORSATECCadastro.cdMatricula = Funcionario.cdMatricula"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               and TORSATECCadastro.SqContrato = Funcionario.SqContrato"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & funSQLSelecao(Funcionario, dadosSelecaoFuncionario)
			If Funcionario <> "Funcionario" Then
				SULibrary.modSULIB.glbSQL = subTabWorkFuncionarioSubstituicao(Funcionario, SULibrary.modSULIB.glbSQL)
			End If
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ")"
		Else
			' Uses the same IN subquery as the update, so only rows belonging to selected
			' employees are removed.
			SULibrary.modSULIB.glbSQL = "Delete * from TORSATECCadastro "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdMatricula in(Select Funcionario.cdMatricula from TORSATECCadastro, Funcionario"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               where TORSATECCadastro.cdMatricula = Funcionario.cdMatricula"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               and TORSATECCadastro.SqContrato = Funcionario.SqContrato"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & funSQLSelecao(Funcionario, dadosSelecaoFuncionario)
			If Funcionario <> "Funcionario" Then
				SULibrary.modSULIB.glbSQL = subTabWorkFuncionarioSubstituicao(Funcionario, SULibrary.modSULIB.glbSQL)
			End If
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ")"
		End If
		If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CHANGE, SULibrary.modSUSQL.glbPlataforma, sqlRec) Then
			Exit Sub
		End If
		modComum.glbParametro = ""
		Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
			Case "T"
				modComum.glbParametro = "Todos"
			Case "O"
				modComum.glbParametro = "Lotação"
			Case "I"
				modComum.glbParametro = "Indicador Funcional"
			Case "M"
				modComum.glbParametro = "Matrícula"
		End Select
		If PGrava <> 0 Then
			SULibrary.modSULIB.glbSQL = "INC/ANT "
		Else
			SULibrary.modSULIB.glbSQL = "EXC "
		End If
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " TORSATECCadastro " & "Seleciona opção : " & modComum.glbParametro
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " InFundef = " & chkFundef.Value
		SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, SULibrary.modSULIB.glbSQL)
		If SULibrary.modSULIB.supAmbienteDesktop Then
			pnlAviso.Visible = False
		End If
		cmdCancelaProcesso.Visible = False

		If PGrava <> 0 Then
			SULibrary.modSULIB.supSMsgBox("Fim da Atualização.", 64)
		Else
			SULibrary.modSULIB.supSMsgBox("Fim da Exclusão.", 64)
		End If

		' From here on, errors are ignored so that a failure dropping the work table does not stop
		' the commit.
		On Error Resume Next

		' The work table is dropped before the commit, while the transaction is still open.
		If Funcionario <> "Funcionario" Then
			subTabWorkFuncionarioDelecao(Funcionario)
		End If
		SULibrary.modSUSQL.supCommitTrans()
		SULibrary.modSULIB.supLimpaForm(Form)
		Exit Sub

' supVerificaErro decides what happens next: 1 retries the failing statement, and 2 clears the
' form.
L6:
		VBLibrary.VB6Methods.Screen6.MousePointer = 0
		Select Case SULibrary.modSULIB.supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				SULibrary.modSULIB.supLimpaForm(Form)

		End Select

	End Sub

	''' <summary>
	''' Opens the generic lookup, filtered by EXISTS to employees whose TORSATECCadastro row has
	''' InFundef = 1, and loads the chosen employee into the selection fields.
	''' </summary>
	Public Sub CmdBotaoConsultaEspecifica_Click()
		Try

			CmdBotaoConsultaEspecifica.Enabled = False
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			' Platform 1 points the lookup at the DAO database name; any other platform uses the
			' ODBC connect string. The unused setting is blanked.
			If SULibrary.modSUSQL.glbPlataforma = 1 Then
				SULibrary.modSUSQL.glbConnect = ""
				SULibrary.modSULIB.glbNomeDatabase = modComum.glbDataBaseEmpresa.Name
			Else
				SULibrary.modSULIB.glbNomeDatabase = ""
				SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
			End If
			SULibrary.modSULIB.glbTituloConsulta = "Cadastro Diária"
			SULibrary.modSULIB.glbNomeTabela = "TORSATECCadastro"
			' glbCampo, glbNomeColunas and glbTamanhoColunas line up column by column as name,
			' matricula and contract, with widths 30, 10 and 10.
			SULibrary.modSULIB.glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
			SULibrary.modSULIB.glbNomeColunas = "[Nome] [Matrícula] [Contrato]  "
			SULibrary.modSULIB.glbTamanhoColunas = "30 10 10 "
			SULibrary.modSULIB.glbRetorno = "cdmatricula sqContrato"

			SULibrary.modSULIB.glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and EXISTS(select TORSATECCadastro.cdMatricula from TORSATECCadastro "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                   where (Funcionario.cdMatricula = TORSATECCadastro.cdMatricula"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                      and Funcionario.sqContrato = TORSATECCadastro.sqContrato"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                      and inFundef = 1))"

			SULibrary.modSULIB.supConsultaTabela("", Nothing)
			CmdBotaoConsultaEspecifica.Enabled = True

			If SULibrary.modSULIB.glbItemSelect <> "" Then
				' The matricula is taken through supRetiraRetorno before glbItemSelect is read as
				' the contract; the two assignments depend on this order.
				modComum.glbCdMatricula = SULibrary.modSULIB.supRetiraRetorno
				modComum.glbSqContrato = SULibrary.modSULIB.glbItemSelect
				' Loading the employee fires AposSelecaoCompleta, which leads on to LeCadastro.
				SelecaoFuncionario.CarregarFuncionario(modComum.glbCdMatricula, modComum.glbSqContrato)
			Else
				' An empty selection returns focus to the matricula field and leaves the mouse
				' pointer unchanged.
				SULibrary.modSULIB.supVoltaCampo(txtCdMatricula)
				Exit Sub
			End If
			VBLibrary.VB6Methods.Screen6.MousePointer = 0

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cmdCancelaProcesso_Click()
		Try
			' Only the value is set here; the collective run resets it to 0 when it starts.
			If SULibrary.modSULIB.supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
				GlfCancela = -1
			Else
				GlfCancela = 0
			End If


		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Collective mode enables Seleciona, locks and empties the individual fields, and LimpaCampo
	''' disables Grava and Exclui until a selection is made.
	''' </summary>
	Public Sub optColetiva_Click()
		Try
			sbbButtonBar.Buttons("Seleciona").Enabled = True
			DesabilitaCampos(False)
			txtNmFuncionario.Clear()
			txtCdMatricula.Clear()
			mskSqContrato.Clear()
			LimpaCampo()
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub optColetiva_Leave()
		Try
			SULibrary.modSULIB.supValidaCampo(optColetiva)

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub optIndividual_Click()
		Try

			' Individual mode disables Seleciona; Grava and Exclui stay off until LeCadastro runs.
			sbbButtonBar.Buttons("Seleciona").Enabled = False
			DesabilitaCampos(True)
			LimpaCampo()

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub optIndividual_Leave()
		Try

			SULibrary.modSULIB.supValidaCampo(optIndividual)

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' An empty matricula field means a collective delete: the user confirms the filter text, then
	''' subGravaSelecionados(0) runs. Otherwise the single row for glbCdMatricula and glbSqContrato
	''' is deleted.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Dim msg1 As Short
		Dim Rec As VBLibrary.DAORecordset

		If SULibrary.modSULIB.supConfirmaExclusao() Then
			If txtCdMatricula.Text = "" Then
				Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
					Case "T"
						modComum.glbParametro = "Todos"
					Case "O"
						modComum.glbParametro = "Lotação"
					Case "I"
						modComum.glbParametro = "Indicador Funcional"
					Case "M"
						modComum.glbParametro = "Matrícula"
				End Select
				If SULibrary.modSULIB.supFMsgBox("Confirma Exclusão (Seleciona " & modComum.glbParametro & ").", vbYesNo + vbQuestion, 0) = vbYes Then
					subGravaSelecionados(0, "Exclui")
					Exit Sub
				End If
			End If

			On Error GoTo L6
			'Verificar Autorizacao
			If Not (SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui")) Then
				VBLibrary.VB6Methods.Screen6.MousePointer = 0
				Exit Sub
			End If

			SULibrary.modSUSQL.supBeginTrans()
			SULibrary.modSULIB.glbSQL = "DELETE FROM TORSATECCadastro "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE "
			' The matricula and contract are appended without quotes, so both are compared as
			' numbers.
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "CdMatricula = " & modComum.glbCdMatricula
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND SqContrato = " & modComum.glbSqContrato
			' A failed delete rolls back. A successful one writes the audit line and then commits,
			' so the log entry is part of the same transaction.
			If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CHANGE, SULibrary.modSUSQL.glbPlataforma) Then
				SULibrary.modSUSQL.supRollback()
			Else
				SULibrary.modSULIB.glbSQL = " EXC TORSATECCadastro FUNCIONARIO - Matricula:" & modComum.glbCdMatricula
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ;Contrato:" & modComum.glbSqContrato
				SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, SULibrary.modSULIB.glbSQL)
				SULibrary.modSUSQL.supCommitTrans()
			End If
		End If
		SULibrary.modSULIB.supLimpaForm(Form)
		Exit Sub
L6:
		VBLibrary.VB6Methods.Screen6.MousePointer = 0
		Select Case SULibrary.modSULIB.supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				SULibrary.modSULIB.supLimpaForm(Form)
		End Select

	End Sub

	''' <summary>
	''' An enabled Grava with an empty matricula means collective mode. Otherwise all three employee
	''' fields must be filled, and locExiste from LeCadastro picks INSERT for a new contract or
	''' UPDATE for an existing one.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim msg1 As Short
		Dim Rec As VBLibrary.DAORecordset

		If (sbbButtonBar.Buttons("Grava").Enabled) And (txtCdMatricula.Text = "") Then
			Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
				Case "T"
					modComum.glbParametro = "Todos"
				Case "O"
					modComum.glbParametro = "Lotação"
				Case "I"
					modComum.glbParametro = "Indicador Funcional"
				Case "M"
					modComum.glbParametro = "Matrícula"
			End Select
			If SULibrary.modSULIB.supFMsgBox("Confirma Atualização (Seleciona " & modComum.glbParametro & ").", vbYesNo + vbQuestion, 0) = vbYes Then
				subGravaSelecionados(-1, "Grava")
			End If
			Exit Sub
		End If

		If SULibrary.modSULIB.supCampoPreenchido(txtNmFuncionario) = False Then
			Exit Sub
		End If
		If SULibrary.modSULIB.supCampoPreenchido(txtCdMatricula) = False Then
			Exit Sub
		End If
		If SULibrary.modSULIB.supCampoPreenchido(mskSqContrato) = False Then
			Exit Sub
		End If

		On Error GoTo L6
		'Verificar Autorizacao
		If Not (SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava")) Then
			VBLibrary.VB6Methods.Screen6.MousePointer = 0
			Exit Sub
		End If

		'Grava / Atualiza registros
		SULibrary.modSUSQL.supBeginTrans()
		' locExiste = 0 gives Not 0 = -1, which is true, so the row is inserted; -1 gives Not -1 =
		' 0, so the row is updated.
		If Not (locExiste) Then
			SULibrary.modSULIB.glbSQL = "INSERT INTO TORSATECCadastro ("
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "CdMatricula, "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SqContrato, "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "InFundef) VALUES ("
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & modComum.glbCdMatricula & ", "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & modComum.glbSqContrato & ", "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & chkFundef.Value
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ")"
		Else
			SULibrary.modSULIB.glbSQL = "UPDATE TORSATECCadastro SET "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "InFundef =  " & chkFundef.Value
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "CdMatricula = " & modComum.glbCdMatricula
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND SqContrato = " & modComum.glbSqContrato
		End If
		If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CHANGE, SULibrary.modSUSQL.glbPlataforma) Then
			SULibrary.modSUSQL.supRollback()
		Else
			' The log prefix follows the same branch: INC for an insert, ALT for an update.
			If Not (locExiste) Then
				SULibrary.modSULIB.glbSQL = "INC "
			Else
				SULibrary.modSULIB.glbSQL = "ALT "
			End If
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " TORSATECCadastro FUNCIONARIO - Matricula:" & modComum.glbCdMatricula
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ;Contrato:" & modComum.glbSqContrato
			SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, SULibrary.modSULIB.glbSQL)
			SULibrary.modSUSQL.supCommitTrans()
		End If
		SULibrary.modSULIB.supLimpaForm(Form)
		Exit Sub
L6:
		VBLibrary.VB6Methods.Screen6.MousePointer = 0
		' Code 1 retries the failing statement, code 2 falls through to clear the form, and any
		' other code leaves the form as it is.
		Select Case SULibrary.modSULIB.supVerificaErro(Err)
			Case 1
				Resume
			Case 2
			Case Else
				Exit Sub
		End Select
		SULibrary.modSULIB.supLimpaForm(Form)
		Exit Sub

	End Sub

	Public Sub sbbButtonBar_Limpa()
		Dim Rec As VBLibrary.DAORecordset

		Try

			' Resets the fields and locExiste, then forces individual mode, which also disables
			' Seleciona.
			Inicializacao_de_Campos()
			optIndividual.Value = True
			glbCdAtivo = 0

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub Form_Load()
		Try
			' Binds the name, matricula and contract fields to the selector so it can fill them
			' and raise AposSelecaoCompleta.
			SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
			locPrimeiraVez = True
			Call ajustaPropriedadesPadrao(Form)
			Call LimpaFormNovo(Form)
			glbCdAtivo = 0
			' Starting dtAte at glbDtRef keeps the month check in subGravaSelecionados on the
			' direct-table path until the user changes the period.
			dadosSelecaoFuncionario.dtAte = modComum.glbDtRef
			If SULibrary.modSULIB.supAmbienteDesktop Then
				pnlAviso.Visible = False
			End If
			optIndividual.Value = True
			cmdCancelaProcesso.Visible = False

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub cmdSeleciona_Click()
		Dim tela As VBLibrary.VB6Form
		Try

			' Fixes the selection form's options: dismissed employees are included but their
			' switch is hidden, cedência and função filters are hidden, and a from/to date range
			' is shown.
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			' Functional situations 1 to 3 are preselected and 4 is not.
			dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
			dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
			dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
			dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			If Not (VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe)) Then
				' Missing dates default to the reference month. dtDe becomes its first day; dtAte
				' is glbDtRef plus one month minus one day, so from the 15th it becomes the 14th
				' of the next month, and from the 1st it becomes the last day of the same month.
				dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
			End If
			If Not (VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte)) Then
				dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)), "dd/mm/yyyy", 0, 0)
			End If
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			' After the selection form returns, Grava and Exclui follow the form's permissions,
			' which enables collective saving and deleting.
			sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Only the "Seleciona" event is handled; any other name does nothing.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			Select Case parEvento
				Case "Seleciona"
					Call cmdSeleciona_Click()
			End Select
		Catch ex As Exception
			' Errors here are shown as a translated message box rather than sent to supTrataErro.
			SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	Public Sub Form_Paint()
		Try
			' Clearing on the first paint applies supLimpaForm after the form is visible; the flag
			' keeps later repaints from wiping user input.
			If locPrimeiraVez = True Then
				locPrimeiraVez = False
				SULibrary.modSULIB.supLimpaForm(Form)
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Puts the individual fields back into an editable, empty state. When LeCadastro has locked
	''' them, name and matricula are unlocked, and focus goes to the matricula if one is shown or to
	''' the name otherwise. In every path LimpaCampo runs at the end.
	''' </summary>
	Private Sub Inicializacao_de_Campos()
		VBLibrary.VB6Methods.DoEvents6()
		If Not txtCdMatricula.Enabled Then
			txtNmFuncionario.Enabled = True
			txtCdMatricula.Enabled = True
			locExiste = 0
			If txtCdMatricula.Text = "" Then
				SULibrary.modSULIB.supVoltaCampo(txtNmFuncionario)
			Else
				SULibrary.modSULIB.supVoltaCampo(txtCdMatricula)
			End If
		Else
			' A matricula that is already typed in empties all three fields and restarts at the
			' name.
			If (txtCdMatricula.Text <> "") Or (Val(txtCdMatricula.Text) > 0) Then
				txtNmFuncionario.Clear()
				txtCdMatricula.Clear()
				mskSqContrato.Clear()
				txtNmFuncionario.Enabled = True
				locExiste = 0
				SULibrary.modSULIB.supVoltaCampo(txtNmFuncionario)
			Else
				If txtNmFuncionario.Enabled = False Then
					txtNmFuncionario.Clear()
					txtNmFuncionario.Enabled = True
					SULibrary.modSULIB.supVoltaCampo(txtNmFuncionario)
				Else
					txtNmFuncionario.Clear()
					txtCdMatricula.Clear()
					mskSqContrato.Clear()
					locExiste = 0
					SULibrary.modSULIB.supVoltaCampo(txtNmFuncionario)
				End If
			End If
		End If
		LimpaCampo()
	End Sub

	Private Sub LeCadastro()
		VBLibrary.VB6Methods.DoEvents6()
		' Reads the single row for the selected matricula and contract; Val converts the matricula
		' text into a number.
		SULibrary.modSULIB.glbSQL = "Select * from TORSATECCadastro where CdMatricula = " & Val(modComum.glbCdMatricula) & " And SqContrato = " & modComum.glbSqContrato
		If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.FORWARD_READ, SULibrary.modSUSQL.glbPlataforma, snpCadastro) Then
			VBLibrary.VB6Methods.Screen6.MousePointer = 0
			Exit Sub
		End If
		' Any row found marks the contract as existing; an empty result marks it as new.
		If Not (snpCadastro.EOF) Then
			locExiste = True
		Else
			locExiste = False
		End If
		MostraDados()
		snpCadastro.Close()
		' The employee fields stay locked until Limpa or a mode change unlocks them, which
		' prevents switching employee against a stale locExiste.
		txtNmFuncionario.Enabled = False
		txtCdMatricula.Enabled = False
		mskSqContrato.Enabled = False
		Dim rec As VBLibrary.DAORecordset
		' Exclui is enabled only when a TORSATECCadastro row exists. A new contract can only be saved.
		If locExiste = True Then
			sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
		Else
			sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
		End If
	End Sub

	Private Sub Ler_Pessoa(ByVal parTela As VBLibrary.VB6Form)
		Try
			' Looks up the person by glbCdPessoa. A missing row resets glbCdPessoa and the name
			' and closes the recordset; a found row copies nmFuncionario and leaves the recordset
			' open.
			SULibrary.modSULIB.glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & modGPLIB.glbCdPessoa
			If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.FORWARD_READ, SULibrary.modSUSQL.glbPlataforma, GlbSnpPessoa) Then
				Exit Sub
			End If
			If GlbSnpPessoa.EOF Then
				glbCdPessoa = 0
				glbnmFuncionario = ""
				GlbSnpPessoa.Close()
			Else
				glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value
			End If

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' This resets locExiste so the next selection reads TORSATECCadastro again, and leaves both
	''' buttons disabled until that read.
	''' </summary>
	Private Sub LimpaCampo()
		locExiste = 0
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		' Unchecks the box so a new contract starts with InFundef 0.
		chkFundef.Value = 0
	End Sub

	Private Sub MostraDados()
		VBLibrary.VB6Methods.DoEvents6()
		If locExiste = True Then
			' Copies the stored flag into the checkbox; for a new contract the box keeps the 0 set
			' by LimpaCampo.
			chkFundef.Value = CInt(snpCadastro("InFundef").Value)
		End If
	End Sub

	Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
		Try
			' While a contract is loaded (locExiste set), further selection events are ignored
			' until LimpaCampo or Inicializacao_de_Campos resets the flag.
			If locExiste Then Exit Sub
			LeCadastro()
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	Public WithEvents txtNmFuncionario As SUControls.ISUMask

	Public WithEvents txtCdMatricula As SUControls.ISUMask

	Public WithEvents mskSqContrato As SUControls.ISUMask

	Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton

	Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

	Public WithEvents chkFundef As SUControls.ISUCheckBox

	Public WithEvents optColetiva As SUControls.ISUOptionButton

	Public WithEvents optIndividual As SUControls.ISUOptionButton

	Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
