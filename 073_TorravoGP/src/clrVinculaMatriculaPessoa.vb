' Reassigns one employment contract (matrícula plus contract sequence) from an origin person to a
' destination person, updating cdPessoa in the contract table and its dependent tables. The origin
' contract comes from the clsSelecionarFuncionario helper or the dependents lookup, and its
' completion event copies the shared glb* values into the loc* fields. The destination person is
' resolved by the name field's button. Leaving that field lists the person's contracts and enables
' Grava. Grava confirms, checks authorization, runs the update chain inside one transaction and
' then clears the form. Each query step first sets shared glb* globals (SQL text, connection,
' lookup columns) and then calls the sup* routines, so the values must be set before each call.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls
Imports SUControls.ReportControl
Imports SULibrary
Public Class clrVinculaMatriculaPessoa
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Origin person code, captured in SelecaoFuncionario_AposSelecaoCompleta and read by
	''' ReabreArquivo.
	''' </summary>
	Dim Loccdpessoa As Double
	''' <summary>
	''' Origin matrícula and contract sequence. They are copied from the globals once the origin
	''' selection completes, so later lookups that reset glbCdMatricula or glbSqContrato do not
	''' change the contract being moved.
	''' </summary>
	Dim locCdMatricula As String
	Dim locsqContrato As Integer
	Dim locCdPessoaOrigem As Double
	''' <summary>
	''' Destination person code, taken from glbCdPessoa when the destination name field loses focus;
	''' VinculaPessoaMatricula writes it into every updated table.
	''' </summary>
	Dim locCdPessoaDestino As Double
	WithEvents SelecaoFuncionario As clsSelecionarFuncionario
	
	''' <summary>
	''' Lookup of dependents who also have an employee record. The chosen row is passed to the
	''' selector helper as the origin contract.
	''' </summary>
	Public Sub CmdBotaoConsultaEspecifica_Click()
		
		
		Try 
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' Platform 1 addresses the company database by name, and every other platform uses the
			' ODBC connect string. Only one of the two globals is left non-empty.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else 
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If 
			glbTituloConsulta = "Dependentes"
			glbNomeTabela = "Dependente"
			glbCampo = "[CdMatricula][sqContrato]@[NmPessoa]"
			glbNomeColunas = "[Matrícula] [Cont.] [Nome]"
			glbTamanhoColunas = "10 5 51"
			
			'Formação do SQL
			glbRetorno = "cdMatricula sqContrato cdPessoa"
			glbSQL = "SELECT cdMatricula, sqContrato, nmPessoa, Pessoa.cdPessoa"
			glbSQL = glbSQL + " FROM Dependente, Pessoa, funcionario"
			glbSQL = glbSQL + " WHERE Pessoa.cdPessoa = Dependente.cdPessoa"
			glbSQL = glbSQL + " AND   funcionario.cdPessoa = Dependente.cdPessoa"
			' Grouping collapses repeated join rows so each matrícula/contract/name appears once
			' in the grid.
			glbSQL = glbSQL + " GROUP BY cdMatricula, sqContrato, nmPessoa"
			glbSQL = glbSQL + " ORDER BY nmPessoa"
			supConsultaTabela("", Nothing)
			
			' An empty glbItemSelect means the lookup was closed without a choice, so the origin
			' fields stay as they were.
			If glbItemSelect <> "" Then
				'Pesquisar o codigo da Pessoa e matricula.
				glbCdMatricula = supRetiraRetorno()
				glbSqContrato = CShort(supRetiraRetorno())
				glbCdPessoa = CDbl(glbItemSelect)
				SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)
				
			End If 
			' The button is turned off after one use and is turned back on only by Limpa_form's
			' second branch.
			CmdBotaoConsultaEspecifica.Enabled = False
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub CmdBotaoConsultaEspecifica_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
	End Sub
	
	''' <summary>
	''' Resolves the typed destination name to a person code in glbCdPessoa. It tries a direct match
	''' first and otherwise opens a lookup grid. All result flags are reset first so values from an
	''' earlier search cannot leak into this one.
	''' </summary>
	Public Sub txtnmPessoaDestino_ButtonClick()
		
		
		Try 
			
			DoEvents6()
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbnmFuncionario = txtnmPessoaDestino.Text
			glbCdPessoa = 0
			glbCdMatricula = ""
			glbSqContrato = 0
			GlbDarExitSub = ""
			glbPessoaDuplicada = 0
			glbCdAtivo = 0
			glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
			
			If glbPlataforma = 3 Then
				' On platform 3 both sides are uppercased for a case-insensitive match. Single
				' quotes are doubled so a name such as D'AVILA stays inside the SQL literal.
				glbSQL = glbSQL + " WHERE (upper(Pessoa.NmPessoa) >= '" & UCase(Replace(glbnmFuncionario, "'", "''")) & "')"
			Else 
				glbSQL = glbSQL + " WHERE (Pessoa.NmPessoa >= '" & Replace(glbnmFuncionario, "'", "''") & "')"
			End If 
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma, snpWork) Then
				Exit Sub
			End If 
			' The >= filter returns every name sorted at or after the typed text. With only "ANA"
			' and "JOSE" stored, typing "JOSE" or "BIA" gives one row (JOSE) and is accepted
			' directly, while typing "A" gives two rows and falls through to the grid.
			If snpWork.RecordCount = 1 Then
				glbCdPessoa = CDbl(snpWork("cdPessoa").Value)
				glbItemSelect = CStr(snpWork("cdPessoa").Value)
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			End If 
			'Fecha a consulta
			snpWork.Close() 
			' When a single person matched, their first contract by matrícula and sequence is
			' packed into glbItemSelect as "matrícula@sequence@person". The method then returns
			' without opening the grid.
			If glbCdPessoa > 0 Then
				glbSQL = "Select cdMatricula, sqContrato, cdPessoa from Funcionario where cdPessoa =" & glbCdPessoa
				glbSQL = glbSQL + " order by cdMatricula, sqContrato"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma, snpWork) Then
					Exit Sub
				End If 
				If snpWork.RecordCount > 0 Then
					glbCdMatricula = snpWork("cdMatricula").Value
					glbSqContrato = snpWork("sqContrato").Value
					glbItemSelect = "" & snpWork("cdMatricula").Value & "@" & snpWork("sqContrato").Value & "@" & snpWork("cdPessoa").Value & ""
					snpWork.Close() 
					Exit Sub
				End If 
				'Fecha a consulta
				snpWork.Close() 
			End If 
			' A matched person with no contracts also ends here, with glbCdPessoa already set.
			If glbCdPessoa > 0 Then
				Exit Sub
			End If 
			
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else 
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If 
			
			
			glbParametro = "NmPessoa"
			glbTituloConsulta = "Pessoa"
			glbNomeTabela = "Pessoa"
			glbCampo = "@[NmPessoa] [cdPessoa][dtAdmissao] [dtRescisao] [dsApelido] [DtNascimento][NrIdentidade][NrCpf]"
			glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Apelido] [Dt Nascimento] [Identidade] [CPF] [Cód. Pessoa]"
			glbTamanhoColunas = "51 12 12 12 15 15 13 13 "
			
			'Formação do SQL
			glbRetorno = "cdPessoa nmPessoa"
			
			' The two subqueries show the latest admission date and the termination date of the
			' contract with that latest admission.
			glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.nmPessoa, dtNascimento, Pessoa.NrIdentidade, Pessoa.dsApelido, Pessoa.NrCpf,"
			glbSQL = glbSQL + "(Select MAX(dtAdmissao) FROM FUNCIONARIO"
			glbSQL = glbSQL + " Where funcionario.CdPessoa = Pessoa.cdPessoa) as dtAdmissao, (Select max(dtRescisao) from funcionario"
			glbSQL = glbSQL + " Where funcionario.CdPessoa = Pessoa.CdPessoa"
			If Not glbHabiltaConsultaDemAtivos Then
				' Unless inactive contracts are allowed, contracts terminated before glbDtRef are
				' excluded. The date is written month-first between # delimiters.
				glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
			End If 
			glbSQL = glbSQL + " And funcionario.dtAdmissao = (Select Max(dtAdmissao)"
			glbSQL = glbSQL + " from funcionario func Where"
			If Not glbHabiltaConsultaDemAtivos Then
				glbSQL = glbSQL & " (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) and "
			End If 
			glbSQL = glbSQL + " func.cdPessoa = Pessoa.cdPessoa)) as dtRescisao"
			
			glbSQL = glbSQL + " from Pessoa"
			
			If glbPlataforma = 3 Then
				glbSQL = glbSQL + " Where (Upper(Pessoa.NmPessoa) >= '" & UCase(Replace(glbnmFuncionario, "'", "''")) & "')"
			Else 
				glbSQL = glbSQL + " Where (Pessoa.NmPessoa >= '" & Replace(glbnmFuncionario, "'", "''") & "')"
			End If 
			' Persons are listed if they have no employee record at all, or if they have at least
			' one contract that passes the same termination filter.
			glbSQL = glbSQL + " and (not exists(Select cdPessoa from Funcionario"
			glbSQL = glbSQL + " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
			glbSQL = glbSQL + " or exists(Select cdMatricula from Funcionario"
			glbSQL = glbSQL + "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
			
			'Para que não apareçam todos os contratos na consulta de pessoas
			If Not glbHabiltaConsultaDemAtivos Then
				glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
			End If 
			glbSQL = glbSQL + "))"
			
			If glbPlataforma = 3 Then
				glbSQL = glbSQL + " ORDER BY upper(NmPessoa)"
			Else 
				glbSQL = glbSQL + " ORDER BY NmPessoa"
			End If 
			' Ordering by cdPessoa breaks ties between persons with identical names.
			glbSQL = glbSQL + ", Pessoa.cdPessoa"
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then
				' glbRetorno is "cdPessoa nmPessoa", so the first extraction gives the code and
				' leaves the name in glbItemSelect.
				glbCdPessoa = CDbl(supRetiraRetorno())
				glbnmFuncionario = glbItemSelect
				
				' The chosen name is queried again by exact match among persons with qualifying
				' contracts. glbPessoaDuplicada is set only when more than one such homonym
				' exists.
				glbSQL = "SELECT * FROM Pessoa "
				
				If glbPlataforma = 3 Then
					glbSQL = glbSQL + " Where (Upper(Pessoa.NmPessoa) = '" & UCase(Replace(glbnmFuncionario, "'", "''")) & "')"
				Else 
					glbSQL = glbSQL + " Where (Pessoa.NmPessoa = '" & Replace(glbnmFuncionario, "'", "''") & "')"
				End If 
				
				glbSQL = glbSQL + " AND exists (Select cdPessoa from Funcionario"
				glbSQL = glbSQL + "     where Funcionario.cdPessoa = Pessoa.cdPessoa"
				If Not glbHabiltaConsultaDemAtivos Then
					glbSQL = glbSQL & "  and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
				End If 
				glbSQL = glbSQL + ")"
				
				If glbPlataforma = 3 Then
					glbSQL = glbSQL + " ORDER BY upper(NmPessoa)"
				Else 
					glbSQL = glbSQL + " ORDER BY NmPessoa"
				End If 
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
					Exit Sub
				End If 
				
				glbCdAtivo = True
				
				If glbSnapShot.RecordCount > 1 Then
					glbPessoaDuplicada = 989898.989898
				End If 
				glbSnapShot.Close() 
			Else 
				' Cancelling the grid clears the code and sets GlbDarExitSub. That skips the name
				' reload and the automatic TAB below.
				glbCdPessoa = 0
				GlbDarExitSub = "S"
			End If 
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			If (glbCdPessoa <> 0) And GlbDarExitSub = "" Then
				
				' The stored name is reloaded by code, so the field shows the exact NmPessoa
				' rather than the typed prefix.
				glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma, GlbSnpPessoa) Then
					Exit Sub
				End If 
				
				glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value
				txtnmPessoaDestino.Text = glbnmFuncionario
				
				GlbSnpPessoa.Close() 
				glbCdAtivo = True
			End If 
			supVoltaCampo(Me.txtnmPessoaDestino)
			
			If GlbDarExitSub = "" Then
				' The simulated TAB moves focus off the field, which is what triggers
				' txtnmPessoaDestino_Leave.
				SendKeys("{TAB}", False)
			End If 
			
			' The person code is stored as text in Description, and Grava reads it for its
			' confirmation message.
			txtnmPessoaDestino.Description = CStr(glbCdPessoa)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The confirmation shows both person codes from the Description properties set in
	''' AposSelecaoCompleta and ButtonClick. Authorization is checked only after the user answers
	''' Yes. The form is cleared after VinculaPessoaMatricula whether it committed or rolled back.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Try 
			If supFMsgBox("Confirma vincular a matrícula " & txtCdMatricula.Text & " / " & mskSqContrato.Text & _
				" da pessoa " & Trim(txtNmFuncionario.Description) & " para " & Trim(txtnmPessoaDestino.Description) & " ?", vbYesNo + vbQuestion, 0) = vbYes Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				
				If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If 
				
				
				'call subrotina de gravação
				VinculaPessoaMatricula()
				
				Limpa_form()
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				
			End If 
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub sbbButtonBar_Limpa()
		Try 
			Limpa_form()
			
			
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The selector helper is bound to the origin name, matrícula and contract controls. It must
	''' exist before CmdBotaoConsultaEspecifica_Click calls CarregarFuncionario on it.
	''' </summary>
	Public Sub Form_Load()
		
		
		Try 
			SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", False)
			ajustaPropriedadesPadrao(Me.Form)
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub Form_Unload(ByRef Cancel As Short)
		Try 
			SelecaoFuncionario.Finalize()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub GravaDependenteVerba()
		
	End Sub
	
	
	
	Private Sub Leitura()
		
	End Sub
	
	''' <summary>
	''' If both origin fields are editable, their contents are cleared. Otherwise the matrícula
	''' field and the dependents button are re-enabled. Either way the destination is emptied and
	''' Grava stays disabled until a destination is chosen again.
	''' </summary>
	Private Sub Limpa_form()
		Try 
			fraOrigem.Enabled = True
			fraDestino.Enabled = True
			
			If (txtCdMatricula.Enabled = True) And (txtNmFuncionario.Enabled = True) Then
				txtNmFuncionario.Clear()
				txtCdMatricula.Clear()
				mskSqContrato.Clear()
				txtNmFuncionario.Enabled = True
				supVoltaCampo((Me.txtNmFuncionario))
				txtNmFuncionario.Description = ""
				supVoltaCampo((Me.txtCdMatricula))
			Else 
				txtNmFuncionario.Enabled = True
				txtCdMatricula.Enabled = True
				CmdBotaoConsultaEspecifica.Enabled = True
				txtNmFuncionario.Enabled = False
				supVoltaCampo((Me.txtCdMatricula))
			End If 
			
			txtnmPessoaDestino.Clear()
			txtContratoDestino.Clear()
			txtnmPessoaDestino.Description = ""
			sbbButtonBar.Buttons("Grava").Enabled = False
			txtNmFuncionario.Enabled = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Opens the origin person's row, leaving it in glbSnapShot as other calls without a recordset
	''' argument do.
	''' </summary>
	Private Sub ReabreArquivo()
		glbSQL = "Select * from Pessoa where cdPessoa =" & Loccdpessoa
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
			Exit Sub
		End If 
		
	End Sub
	
	Private Sub txtContrato_KeyPress(ByRef KeyAscii As Short)
		Try 
			
			' Zeroing KeyAscii swallows the key, so typing never changes this field.
			KeyAscii = 0
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub txtContratoDestino_KeyPress(ByRef KeyAscii As Short)
		Try 
			
			KeyAscii = 0
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub txtnmPessoaDestino_KeyPress(ByRef KeyAscii As Short)
		Try 
			
			KeyAscii = 0
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Uses glbCdPessoa as left by the most recent lookup, normally the destination search that ran
	''' just before. It writes one line per contract of that person into txtContratoDestino and then
	''' enables Grava.
	''' </summary>
	Public Sub txtnmPessoaDestino_Leave()
		Try 
			Me.txtContratoDestino.Clear()
			locCdPessoaDestino = glbCdPessoa
			glbSQL = "Select * from Funcionario"
			glbSQL = glbSQL + " where cdPessoa =" & locCdPessoaDestino
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
				Exit Sub
			End If 
			While Not glbSnapShot.EOF
				' The mask puts the last digit after a hyphen, so matrícula 1234567 with contract
				' 2 shows as "123456-7 / 2".
				Me.txtContratoDestino.Text = Me.txtContratoDestino.Text & Format6(glbSnapShot("cdMatricula").Value, "######-#", 0, 0) & " / " & glbSnapShot("sqContrato").Value & vbCrLf
				glbSnapShot.MoveNext()
			End While 
			glbSnapShot.Close()
			sbbButtonBar.Buttons("Grava").Enabled = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Finds the person owning glbCdMatricula and counts all of that person's contracts into a
	''' local. Every path closes the snapshot it opened.
	''' </summary>
	Private Sub VerificaContratosPessoa()
		glbSQL = "Select * from Funcionario"
		glbSQL = glbSQL + " where cdMatricula =" & glbCdMatricula
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma) = True Then
			If Not glbSnapShot.EOF Then
				glbSQL = "Select * from Funcionario"
				glbSQL = glbSQL + " where cdPessoa =" & glbSnapShot("cdPessoa").Value
				glbSnapShot.Close()
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma) = True Then
					Dim ContContratosEncontrados As Short
					ContContratosEncontrados = glbSnapShot.RecordCount
					glbSnapShot.Close()
					Exit Sub
				End If 
			Else 
				glbSnapShot.Close()
				Exit Sub
			End If 
		Else 
			Exit Sub
		End If 
	End Sub
	
	
	''' <summary>
	''' Runs one UPDATE per table inside a single transaction, each only if the previous one
	''' succeeded. Any failure falls through to supRollback, while success commits and exits before
	''' reaching it. Values are concatenated unquoted, so locCdMatricula must hold numeric text. For
	''' example, matrícula "1234", contract 2 and destination 57 produce "UPDATE Funcionario set
	''' cdPessoa = 57 Where (cdMatricula = 1234 and sqContrato = 2)".
	''' </summary>
	Private Sub VinculaPessoaMatricula()
		
		supBeginTrans()
		glbSQL = "UPDATE Funcionario set cdPessoa = " & locCdPessoaDestino
		glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
		glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
			glbSQL = "UPDATE BaseEncargos set cdPessoa = " & locCdPessoaDestino
			glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
			glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
				glbSQL = "UPDATE DependenteVerba set cdPessoa = " & locCdPessoaDestino
				glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
				glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
					glbSQL = "UPDATE DependenteVerba set cdPessoa = " & locCdPessoaDestino
					glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
					glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
					If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
						glbSQL = "UPDATE EventoFuncional set cdPessoa = " & locCdPessoaDestino
						glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
						glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
						If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
							glbSQL = "UPDATE HistoricoTempoServico set cdPessoa = " & locCdPessoaDestino
							glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
							glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
							If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
								glbSQL = "UPDATE HistoricoTempoServicoContr set cdPessoa = " & locCdPessoaDestino
								glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
								glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
								If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
									glbSQL = "UPDATE IndicadorFuncionalFuncionario set cdPessoa = " & locCdPessoaDestino
									glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
									glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
									If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
										glbSQL = "UPDATE HistoricoIndicadorFuncional set cdPessoa = " & locCdPessoaDestino
										glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
										glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
										If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
											glbSQL = "UPDATE RaisAcertoValor set cdPessoa = " & locCdPessoaDestino
											glbSQL = glbSQL + " Where (cdMatricula = " & locCdMatricula
											glbSQL = glbSQL + " and sqContrato = " & locsqContrato & ")"
											If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSET, glbPlataforma) = True Then
												' The Exit Sub after the commit is what keeps the
												' rollback below from running.
												supCommitTrans()
												
												Exit Sub
												
											End If 
										End If 
									End If 
								End If 
							End If 
						End If 
					End If 
				End If 
			End If 
		End If 
		supRollback()
		
	End Sub
	
	''' <summary>
	''' Raised by the selector once the origin is chosen. It snapshots the shared globals into the
	''' loc* fields that VinculaPessoaMatricula uses. It also stores the origin person code for the
	''' confirmation message.
	''' </summary>
	Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
		Try 
			
			locCdMatricula = glbCdMatricula
			locsqContrato = glbSqContrato
			Loccdpessoa = glbCdPessoa
			txtNmFuncionario.Description = CStr(glbCdPessoa)
			
			
			
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	
	
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
		' Starting with an empty matrícula keeps the field a string before any selection has
		' happened.
		locCdMatricula = ""
	End Sub
	
	Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
	
	Public WithEvents txtnmPessoaDestino As SUControls.ISUMask
	
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents mskSqContrato As SUControls.ISUMask
	Public WithEvents txtNmFuncionario As SUControls.ISUMask
	Public WithEvents txtCdMatricula As SUControls.ISUMask
	Public WithEvents fraOrigem As ISUFrame
	Public WithEvents fraDestino As ISUFrame
	''' <summary>
	''' Multi-line list of the destination person's contracts, rebuilt on each
	''' txtnmPessoaDestino_Leave.
	''' </summary>
	Public WithEvents txtContratoDestino As ISUMask
End Class
