' Maintains the parameter records that control payslip printing: a header row in
' ContraChequeRelatorio plus its field rows in ContraChequeRelatorioCampo, both keyed by
' cdRelatorio. Button-bar events drive deletion, clearing, copying and the front/back layout swap,
' and the custom buttons are routed through the OutrosEventos handler. The form-level arrays
' TabPosicaoCampo and TabPosicaoCampoVerso hold the front and back field positions from index 1
' upward. The clear and swap routines read these arrays to unload the dynamic labels they
' describe, so the arrays must be emptied only after those labels are gone. When the code field is
' entered empty, it proposes the next free code.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmParametroContracheque
	Inherits frmBase
	'
	'=========================================================================================
	' PROGRAMA.: frmParametroContracheque
	' DATA.....: 09 / 2005
	' OBJETIVO.: Manutenção da tabela de Parametros Gerais que controla a impressão
	'            de contra-cheque
	' PARÂMETROS: - Entrada: nenhum
	'             - Saída..: nenhum
	'=========================================================================================
	'

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		'------------------------------------------------------------------------------------
		' DETALHE: Exclusão do Parâmetro
		'------------------------------------------------------------------------------------

		Try
			' The user confirms first, and only then is the menu and button authorization checked,
			' so a refused user still sees the confirmation prompt.
			If supConfirmaExclusao() Then
				If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

				' The header and field deletes share one transaction, so the commit below runs
				' only when both succeed.
				supBeginTrans()

				' The log entry is written before the deletes, inside the same transaction.
				supLogAtualizacao(sbbButtonBar.Menu, "EXC ContraChequeRelatorio Tipo 3 cdRelatorio = " & mskcdRelatorio.Text)

				'--- Exclusão da tabela de relatorios de contracheques
				If supCreateRecordset("DELETE FROM ContraChequeRelatorio " & _
									  "WHERE " & _
									  " cdRelatorio" & " = " & CStr(CInt(mskcdRelatorio.Text)), _
									  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = 0 Then
					' A zero return from supCreateRecordset counts as failure, and the procedure
					' leaves without committing.
					Exit Sub
				End If

				' Field rows use the same numeric key; CInt turns mask text such as "007" into 7
				' in the SQL.
				If supCreateRecordset("DELETE * from " & "ContraChequeRelatorioCampo " & _
									  "WHERE " & _
									  " ContraChequeRelatorioCampo.cdRelatorio" & " = " & CStr(CInt(mskcdRelatorio.Text)), _
									  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = 0 Then Exit Sub

				supCommitTrans()

				' The form is cleared only after the commit, ready for the next record.
				Call supLimpaForm(Me)
			End If
			Exit Sub

		Catch ex As Exception
			' supVerificaErro classifies the error; only result 2 clears the form, and the other
			' results take no further action here.
			Select Case supVerificaErro(Err)
				Case 1
				Case 2
					Call supLimpaForm(Me)
				Case Else
			End Select

		Finally
			' The mouse pointer is restored on every exit path, including the early Exit Sub
			' calls.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try

	End Sub

	''' <summary>
	''' Copies the current record under a new code; nothing happens unless the code field is filled
	''' and the user confirms.
	''' </summary>
	Private Sub cmdCopia_Click()
		'------------------------------------------------------------------------------------
		' DETALHE: Cria novo registro a partir do existente
		'------------------------------------------------------------------------------------

		Try
			If Not supCampoPreenchido(mskcdRelatorio) Then Exit Sub

			If supFMsgBox("Confirma a cópia?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
				'-- efetua a cópia

				If Not Copia(CInt(mskcdRelatorio.Text)) Then
					' Copia returns False without committing, so this rollback closes the
					' transaction it opened.
					supRollback()

					Call supSMsgBox("Ocorreram erros na cópia dos parâmetros.", MsgBoxStyle.Exclamation)
				Else
					' The layout arrays are emptied so the copied record's layout starts from
					' nothing.
					ReDim TabPosicaoCampo(0)
					ReDim TabPosicaoCampoVerso(0)

					supSMsgBox("Cópia efetuada.", MsgBoxStyle.Exclamation)

					' Focus goes back to the code field, which Copia has filled with the new code,
					' and the simulated TAB then moves focus off it.
					supVoltaCampo(mskcdRelatorio)
					SendKeys("{TAB}", False)
				End If
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Delegates to the swap routine, which asks for its own confirmation.
	''' </summary>
	Private Sub cmdInverte_Click()

		Try
			Call TrocaLayoutFrenteVerso()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' parEvento is matched against the literal button captions; any other value is ignored.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		'------------------------------------------------------------------------------------
		' DETALHE: Tratamento dos outros eventos do ButtonBar
		'------------------------------------------------------------------------------------

		Try
			Select Case parEvento

				Case "Cópia"

					Call cmdCopia_Click()

				Case "Troca Layout"

					Call TrocaLayoutFrenteVerso()

			End Select

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		'------------------------------------------------------------------------------------
		' DETALHE: Limpa o form para um novo incluir
		'------------------------------------------------------------------------------------

		Try
			Dim Cont1 As Integer, Cont2 As Integer

			' Slot 0 is unused, so the loop starts at 1. A repetition label's key is the two
			' counters joined as text: entry 3 with nrRepeticoes 4 unloads "31", "32" and "33".
			' Entries whose nrCampoBoletim is zero or less have no lbldsCampo element to unload.
			For Cont1 = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
				If TabPosicaoCampo(Cont1).nrCampoBoletim > 0 Then
					Me.lbldsCampo.Unload(Cont1)
				End If
				If TabPosicaoCampo(Cont1).nrRepeticoes <> 0 Then
					For Cont2 = 1 To TabPosicaoCampo(Cont1).nrRepeticoes - 1
						Me.lblRepeticoes.Unload(Cont1 & Cont2)
					Next Cont2
				End If
			Next Cont1

			For Cont1 = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)
				If TabPosicaoCampoVerso(Cont1).nrCampoBoletim > 0 Then
					Me.lbldsCampoVerso.Unload(Cont1)
				End If
				If TabPosicaoCampoVerso(Cont1).nrRepeticoes <> 0 Then
					For Cont2 = 1 To TabPosicaoCampoVerso(Cont1).nrRepeticoes - 1
						Me.lblRepeticoesVerso.Unload(Cont1 & Cont2)
					Next Cont2
				End If
			Next Cont1

			' Each array shrinks to the single unused slot 0, so UBound6 returns 0 and later loops
			' do nothing.
			ReDim TabBoletim(0)
			ReDim TabPosicaoCampo(0)
			ReDim TabPosicaoCampoVerso(0)

			mskcdRelatorio.Text = ""
			txtnmRelatorio.Text = ""
			msknrLinhaCcheque.Text = ""
			msknrColunaCcheque.Text = ""
			msknrOcorrContracheque.Text = ""
			chkInverteVerso.Value = VBRUN.CheckBoxConstants.vbUnchecked
			mskNrContrachequePagina.Text = ""
			msknrLinhaEntreCCheque.Text = ""
			msknrLinhaEntreCChequeVerso.Text = ""
			mskLinhasInicioFrente.Text = ""
			mskLinhasInicioVerso.Text = ""
			msknrColunaEntreCcheque.Text = ""
			mskcdMensagemGeral.Text = ""
			mskcdMensagemAni.Text = ""
			lblMensagemGeral.Caption = ""
			lblMensagemAniversario.Caption = ""
			txtFigura.Text = ""
			mskNumeroVias.Text = ""
			' The copy-position options start hidden, with "below" selected by default.
			Me.optViaAbaixo.Visible = False
			Me.optViaLado.Visible = False
			Me.optViaAbaixo.Value = True
			optViaLado.Value = False
			cboTipoImpressao.ListIndex = 0
			cboTipoContracheque.ListIndex = 0
			' The third tab is hidden until a record brings it back.
			picPrincipal.TabVisible(2) = False

			' Code entry is reopened, and every action that needs a loaded record is disabled.
			mskcdRelatorio.Enabled = True
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			sbbButtonBar.Buttons("Cópia").Enabled = False
			sbbButtonBar.Buttons("Troca Layout").Enabled = False
			mskNrContrachequePagina.Enabled = False
			lblnmCampo.Visible = False
			lblnmCampoVerso.Visible = False

			Call EscondeBarraDeCampos()

			picPrincipal.Tab = 0
			mskcdRelatorio.SetFocus()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Makes a new code one above the highest existing cdRelatorio (highest 12 gives 13). It then
	''' copies the header and all field rows with INSERT ... SELECT, so the selected columns must
	''' follow the target tables' column order. It commits and puts the new code in the field. It
	''' returns True only after the commit; any earlier exit leaves the transaction open for the
	''' caller.
	''' </summary>
	Private Function Copia(ByVal pCod As Integer) As Boolean
		'------------------------------------------------------------------------------------
		' DETALHE: Efetua a cópia do parâmetro
		'------------------------------------------------------------------------------------
		Dim vCDCorrente As Integer
		Copia = False

		Try
			'============================= Cópia das tabelas ============================
			'---Inicia a transação
			supBeginTrans()

			'--- Gera o código da nova cópia
			If supCreateRecordset("Select top 1 cdRelatorio FROM ContraChequeRelatorio" & _
								   " order by cdRelatorio DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
								   TipoRecordset.Snapshot, glbPlataforma, snpWork) = 0 Then

				MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Function

			Else
				' With an empty table there is nothing to copy, so the function returns False.
				If Not snpWork.EOF Then
					vCDCorrente = CInt(snpWork("cdRelatorio").Value) + 1
				Else
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					snpWork.Close()
					Exit Function
				End If
			End If
			snpWork.Close()

			'--- Copia o registro da tabela de relatorios de contracheques
			If supCreateRecordset("Insert into ContraChequeRelatorio" & _
								  " Select " & CStr(vCDCorrente) & " as cdRelatorio," & _
								  "nmRelatorio," & _
								  "nrLinhaRelatorio," & _
								  "nrColunaRelatorio," & _
								  "nrOcorrenciaRelatorio," & _
								  "nrCCVertical," & _
								  "nrLinhaEntreRelatorio," & _
								  "nrLinhaEntreRelatorioVerso," & _
								  "nrColunaEntreRelatorio," & _
								  "nrVias," & _
								  "cdTipoImpressao," & _
								  "cdMensagemGeral," & _
								  "cdMensagemAniversario," & _
								  "idTipoContracheque," & _
								  "dsCaminhoFigura," & _
								  "nrLinhaInicioFrente," & _
								  "nrLinhaInicioVerso," & _
								  "inViaAbaixo," & _
								  "inInverteVerso" & _
								  " From ContraChequeRelatorio" & _
								  " Where cdRelatorio = " & CStr(pCod), 0, _
								  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = 0 Then Exit Function

			'--- Copia o registro da tabela de relatorios de contracheques --- CAMPOS
			If supCreateRecordset("Insert into ContraChequeRelatorioCampo" & _
								" Select " & CStr(vCDCorrente) & " as cdRelatorio," & _
								"cdTipoRegistro," & _
								"nrCampoBoletim," & _
								"nrLinha," & _
								"nrColuna," & _
								"inTotal," & _
								"dsLabelCabecalho," & _
								"vlTamanhoCampo," & _
								"vlDecimaisCampo," & _
								"inImprimeDescricao," & _
								"inMascaraCampo," & _
								"dsConteudoInformado," & _
								"nrRepeticoes," & _
								"cdVerba," & _
								"cdTipoVerba," & _
								"nmTabela," & _
								"idImpressao," & _
								"dsCaracterInutilizacao," & _
								"dsNiveisFaixaSalarial," & _
								"cdIndicadorFuncional" & _
								" From ContraChequeRelatorioCampo" & _
								" Where cdRelatorio = " & CStr(pCod), 0, _
								glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) = 0 Then Exit Function

			'--- Efetiva a transação
			supCommitTrans()

			mskcdRelatorio.Enabled = True

			' The Integer is converted implicitly to text because Option Strict is Off.
			mskcdRelatorio.Text = vCDCorrente

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			Copia = True

		Catch ex As Exception
			' Errors are reported here, and the function keeps its initial False result.
			Call supTrataErro(Err, Nothing)
		End Try

	End Function

	''' <summary>
	''' Exchanges the front and back field layouts in memory only; the change is stored only when
	''' the user saves. It clones both arrays first, unloads the existing labels, and swaps the
	''' arrays. It then calls the layout builders for each index of the new front and back arrays.
	''' </summary>
	Sub TrocaLayoutFrenteVerso()
		Dim Cont1 As Integer, Cont2 As Integer, TabFrente() As glbPosicaoCampo, TabVerso() As glbPosicaoCampo

		If supFMsgBox("Deseja trocar os campos entre os layouts de frente e verso ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then

			' The clones are needed because both arrays are reset at the ReDim below, before they
			' are reassigned crosswise.
			TabFrente = VB6Support.CloneArray6(Of glbPosicaoCampo)(TabPosicaoCampo, False)
			TabVerso = VB6Support.CloneArray6(Of glbPosicaoCampo)(TabPosicaoCampoVerso, False)

			' The labels are unloaded from the current arrays, since those describe the labels
			' that are loaded now.
			For Cont1 = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
				If TabPosicaoCampo(Cont1).nrCampoBoletim > 0 Then
					Me.lbldsCampo.Unload(Cont1)
				End If
				If TabPosicaoCampo(Cont1).nrRepeticoes <> 0 Then
					For Cont2 = 1 To TabPosicaoCampo(Cont1).nrRepeticoes - 1
						Me.lblRepeticoes.Unload(Cont1 & Cont2)
					Next Cont2
				End If
			Next Cont1

			For Cont1 = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)
				If TabPosicaoCampoVerso(Cont1).nrCampoBoletim > 0 Then
					Me.lbldsCampoVerso.Unload(Cont1)
				End If
				If TabPosicaoCampoVerso(Cont1).nrRepeticoes <> 0 Then
					For Cont2 = 1 To TabPosicaoCampoVerso(Cont1).nrRepeticoes - 1
						Me.lblRepeticoesVerso.Unload(Cont1 & Cont2)
					Next Cont2
				End If
			Next Cont1

			ReDim TabPosicaoCampo(0)
			ReDim TabPosicaoCampoVerso(0)

			TabPosicaoCampo = VB6Support.CloneArray6(Of glbPosicaoCampo)(TabVerso, False)
			TabPosicaoCampoVerso = VB6Support.CloneArray6(Of glbPosicaoCampo)(TabFrente, False)

			' The new front array is the former back one, so subMontaLayOut is called for each of
			' its indexes.
			For Cont1 = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
				Call subMontaLayOut(Cont1)
			Next Cont1

			For Cont1 = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)
				Call subMontaLayOutVerso(Cont1)
			Next Cont1

			supSMsgBox("A troca de layout foi efetuada! Para efetivar não esqueça de gravar.", MsgBoxStyle.Exclamation)
		End If

	End Sub

	''' <summary>
	''' Opens the lookup; the chosen code comes back in glbItemSelect, and an empty value means
	''' nothing was picked.
	''' </summary>
	Private Sub mskcdRelatorio_ButtonClick() Handles mskcdRelatorio.ButtonClick

		Try
			Call VB6Methods.DoEvents6()

			Call ConsultaTabela("Contracheque", "")
			supVoltaCampo(mskcdRelatorio)

			If glbItemSelect <> "" Then
				mskcdRelatorio.Text = glbItemSelect
				' The global is reset so a later lookup cannot reuse this selection.
				glbItemSelect = VB6VariantMethods.Null6
				SendKeys("{TAB}", False)
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Proposes a code only when the field is empty. Rows are read in ascending order, so MoveLast
	''' reaches the highest code: highest 8 gives 9, and an empty table gives 1.
	''' </summary>
	Private Sub mskcdRelatorio_Enter() Handles mskcdRelatorio.Enter

		Dim snpTabela As DAORecordset

		Try
			If (mskcdRelatorio.Text = "") Then

				If supCreateRecordset("Select * from ContraChequeRelatorio order by cdRelatorio", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTabela) = 0 Then
					Exit Sub
				End If

				If snpTabela.EOF Then
					mskcdRelatorio.Text = CStr(1)
				Else
					snpTabela.MoveLast(0)
					mskcdRelatorio.Text = CStr(CInt(snpTabela("cdRelatorio").Value) + 1)
				End If

				snpTabela.Close()
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

End Class
