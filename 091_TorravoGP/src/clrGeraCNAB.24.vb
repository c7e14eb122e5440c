' Handles focus, double-click and enable/disable events of a form that sets up a salary-payment
' CNAB file. Leave handlers validate a field through supValidaCampo and right-trim it only when it
' is valid. Enter handlers use locBanco to move focus past fields the chosen bank does not use.
' The file-name handler splits off the directory, rejects names that start with a dot, and asks
' before deleting an existing file, then enables the Gera button. Two list boxes trade message
' types on double-click to build a priority order, and subGeraHoleriteItau writes segments D, E
' and F in that order.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class clrGeraCNAB
	Inherits SULibrary.SUControlador

	'*****************************************************************************************************************************************
	'Objetivo...: Classe que permite Gerar Arquivo CNAB de Pagamento de Salário.
	'*****************************************************************************************************************************************

	Public WithEvents picTabs As SUControls.ISUSSTab

	Public Sub txtNmArquivo_Leave()
		' Validation is skipped when focus has moved to one of these controls, so the user can
		' fill in other fields before the file name is checked; it runs only when focus leaves to
		' some other control.
		If mskcdBanco Is Me.Form.ActiveControl Then Exit Sub
		If mskcdAgencia Is Me.Form.ActiveControl Then Exit Sub
		If txtNrSqArquivo Is Me.Form.ActiveControl Then Exit Sub
		If txtAmbienteCliente Is Me.Form.ActiveControl Then Exit Sub
		If txtTpOperacaoConta Is Me.Form.ActiveControl Then Exit Sub
		If txtCdCompensacao Is Me.Form.ActiveControl Then Exit Sub
		If txtParTransmissao Is Me.Form.ActiveControl Then Exit Sub
		If txtDigitoAgenciaContaREAL Is Me.Form.ActiveControl Then Exit Sub
		If txtDigitoConta Is Me.Form.ActiveControl Then Exit Sub
		If txtNrContaDebito Is Me.Form.ActiveControl Then Exit Sub
		If txtCdTpCompromisso Is Me.Form.ActiveControl Then Exit Sub
		If txtDigitoAgencia Is Me.Form.ActiveControl Then Exit Sub
		If txtNrAgenciadebito Is Me.Form.ActiveControl Then Exit Sub
		If txtTpCompromisso Is Me.Form.ActiveControl Then Exit Sub
		If txtNrConvenioLote Is Me.Form.ActiveControl Then Exit Sub
		If txtIndFuncional Is Me.Form.ActiveControl Then Exit Sub
		If txtNrConvenioEmpresa Is Me.Form.ActiveControl Then Exit Sub
		If chkVerificaCPF Is Me.Form.ActiveControl Then Exit Sub
		If cboInBanco Is Me.Form.ActiveControl Then Exit Sub
		If chkGeraFuncionarioSemCC Is Me.Form.ActiveControl Then Exit Sub
		If cboTpCalculo Is Me.Form.ActiveControl Then Exit Sub
		If cboSqCalculo Is Me.Form.ActiveControl Then Exit Sub
		' The field must pass supValidaCampo, be non-empty and pass supCampoPreenchido before any
		' file handling happens.
		If Not supValidaCampo(txtNmArquivo) Then Exit Sub
		If txtNmArquivo.Text = "" Then Exit Sub
		If Not supCampoPreenchido(txtNmArquivo) Then Exit Sub

		'Separando o Diretório do Nome do Arquivo
		On Error Resume Next
		' With On Error Resume Next in force, failures below are not raised, and Err.Number is
		' read instead. Both parts start as a single space.
		locnmDir = " "
		locNmArquivo = " "

		' The loop scans backwards, and InStr(x, ...) finds the first backslash at or after x, so
		' the first match is the last backslash. For "C:\pag\cnab.txt" it matches at position 7,
		' giving locnmDir "C:\pag\" and locNmArquivo "cnab.txt".
		For x = Len(txtNmArquivo.Text) To 1 Step -1
			If InStr(x, txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
				locnmDir = Mid(txtNmArquivo.Text, 1, InStr(x, txtNmArquivo.Text, "\", CompareMethod.Text))
				locNmArquivo = Mid(txtNmArquivo.Text, Len(locnmDir) + 1, Len(txtNmArquivo.Text))
				Exit For
			End If
		Next x

		If locNmArquivo = "" Then
			locNmArquivo = txtNmArquivo.Text
		End If

		' Names that begin with a dot, such as ".txt", are refused, and focus returns to the
		' field.
		If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
			Call supSMsgBox("Nome do arquivo inválido.", vbExclamation)
			Call supVoltaCampo(txtNmArquivo)
			Exit Sub
		End If

		' Err is reset so that only the open attempt is tested. A successful open for Input means
		' the file already exists.
		Err.Number = 0
		FileOpen(locNumeroArquivo, Trim(txtNmArquivo.Text), OpenMode.Input)
		If Err.Number = 0 Then
			FileClose(1)
			' On Yes the existing file is deleted before generation. On No, focus goes back to the
			' field and Gera is not enabled by this call.
			If supFMsgBox("Arquivo: " & Trim(locNmArquivo) & " já existe. Deseja substituí-lo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
				Kill(Trim(txtNmArquivo.Text))
			Else
				Call supVoltaCampo(txtNmArquivo)
				Exit Sub
			End If
		Else
			If LOF(locNumeroArquivo) > 0 Then
				FileClose(locNumeroArquivo)
			End If
		End If

		' Gera is enabled only after the name has passed every check above.
		sbbButtonBar.Buttons.Item("Gera").Enabled = True
		' Moves to tab index 1 only while chkGeraApenasBancoSantander is disabled.
		If chkGeraApenasBancoSantander.Enabled = False Then
			Call TrocaTab(picTabs, 1)
		End If
	End Sub


	''' <summary>
	''' Errors go to supTrataErro with the legacy Err object, and the field keeps its text.
	''' </summary>
	Sub txtNrAgenciadebito_Leave()
		Try
			If Not supValidaCampo(Me.txtNrAgenciadebito) Then Exit Sub
			txtNrAgenciadebito.Text = RTrim(txtNrAgenciadebito.Text)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtNrContaDebito_Leave()
		Try
			If Not supValidaCampo(Me.txtNrContaDebito) Then Exit Sub
			txtNrContaDebito.Text = RTrim(txtNrContaDebito.Text)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' When locBanco is 4, focus jumps to chkHolerite. For any value other than 0 and 14 it jumps
	''' to mskDataPagamentoDe, so this field is used only when locBanco is 0 or 14.
	''' </summary>
	Sub txtNrContaSegB_Enter()
		Try
			If locBanco = 4 Then
				Call supVoltaCampo(chkHolerite)
			ElseIf (locBanco <> 0) And (locBanco <> 14) Then
				Call supVoltaCampo(Me.mskDataPagamentoDe)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtNrContaSegB_Leave()
		Try
			' Matches the Enter rule: validation and trimming happen only when locBanco is 0 or
			' 14.
			If (locBanco <> 0) And (locBanco <> 14) Then Exit Sub
			If Not supValidaCampo(Me.txtNrContaSegB) Then Exit Sub
			txtNrContaSegB.Text = RTrim(txtNrContaSegB.Text)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' When locBanco is 1, the field is emptied and skipped to the agency. When it is 2, the field
	''' is also disabled and focus goes to the lote convenio field.
	''' </summary>
	Sub txtNrConvenioEmpresa_Enter()
		Try
			If locBanco = 1 Then
				Me.txtNrConvenioEmpresa.Clear()
				Call supVoltaCampo(Me.txtNrAgenciadebito)
			ElseIf locBanco = 2 Then
				Me.txtNrConvenioEmpresa.Clear()
				Me.txtNrConvenioEmpresa.Enabled = False
				Call supVoltaCampo(Me.txtNrConvenioLote)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtNrConvenioEmpresa_Leave()

		Try
			' Repeats the Enter redirection, in case focus reached the field another way, and then
			' still validates its text.
			If locBanco = 1 Then
				Call supVoltaCampo(Me.txtNrAgenciadebito)
			ElseIf locBanco = 2 Then
				Call supVoltaCampo(Me.txtNrConvenioLote)
			End If
			If Not supValidaCampo(Me.txtNrConvenioEmpresa) Then Exit Sub
			txtNrConvenioEmpresa.Text = RTrim(txtNrConvenioEmpresa.Text)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtNrConvenioLote_Enter()
		Try
			' When locBanco is 1, the lote convenio field is skipped as well, sending focus to the
			' agency field.
			If locBanco = 1 Then
				Call supVoltaCampo(Me.txtNrAgenciadebito)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtNrConvenioLote_Leave()
		Try
			If locBanco = 1 Then
				Call supVoltaCampo(Me.txtNrAgenciadebito)
			End If
			If Not supValidaCampo(Me.txtNrConvenioLote) Then Exit Sub
			txtNrConvenioLote.Text = RTrim(txtNrConvenioLote.Text)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtNrSqArquivo_Enter()
		Try
			' An empty sequence number defaults to "1" as soon as the field is entered.
			If txtNrSqArquivo.Text = "" Then txtNrSqArquivo.Text = "1"
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtNrSqArquivo_Leave()
		Try
			If Not supValidaCampo(Me.txtNrSqArquivo) Then Exit Sub
			txtNrSqArquivo.Text = RTrim(txtNrSqArquivo.Text)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtParTransmissao_Leave()
		Try
			' The validation result is ignored, and the text is not trimmed.
			Call supValidaCampo(Me.txtParTransmissao)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtTpCompromisso_Leave()
		Try
			Call supValidaCampo(Me.txtTpCompromisso)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub txtTpOperacaoConta_Leave()
		Try
			Call supValidaCampo(Me.txtTpOperacaoConta)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub lstMensagem_Enter()
		Try
			'só na primeira vez q entra no control
			If Me.lstMensagem.ListCount > 0 Then Exit Sub

			Me.lstMensagem.Clear()
			' Geral is offered only when its message code is above zero, Aniversário likewise, and
			' Específica is always offered. For example, Geral "5" and Aniversário "0" give
			' lstPrioridade the items Geral and Específica, in that order.
			If Val(Me.mskcdMensagemGeral.Text) > 0 Then
				Call Me.lstMensagem.AddItem("Geral")
			End If
			If Val(Me.mskcdMensagemAniversario.Text) > 0 Then
				Call Me.lstMensagem.AddItem("Aniversário")
			End If
			Call Me.lstMensagem.AddItem("Específica")
			Me.lstPrioridade.Clear()
			' Each item is read by selecting its index and taking Text, then copied to
			' lstPrioridade. lstMensagem is emptied afterwards, so every type starts out in the
			' priority list.
			For Me.x = 0 To Me.lstMensagem.ListCount - 1
				Me.lstMensagem.ListIndex = Me.x
				Call Me.lstPrioridade.AddItem(Me.lstMensagem.Text)
			Next
			Me.lstMensagem.Clear()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub lstMensagem_DblClick()
		Try
			' Moves the selected item to the end of lstPrioridade. A blank item is removed without
			' being moved.
			If Me.lstMensagem.ListIndex = -1 Then Exit Sub
			If Trim(Me.lstMensagem.Text) <> "" Then
				Call Me.lstPrioridade.AddItem(Me.lstMensagem.Text)
			End If
			Call Me.lstMensagem.RemoveItem(Me.lstMensagem.ListIndex)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Sub lstPrioridade_DblClick()
		Try
			' The reverse of the lstMensagem move: the item goes back to the end of lstMensagem.
			If Me.lstPrioridade.ListIndex = -1 Then Exit Sub
			If Trim(Me.lstPrioridade.Text) <> "" Then
				Call Me.lstMensagem.AddItem(Me.lstPrioridade.Text)
			End If
			Call Me.lstPrioridade.RemoveItem(Me.lstPrioridade.ListIndex)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' parOpcao 0 enables chkHolerite only. 1 unchecks and disables it along with the message
	''' controls. 2 enables the message, margin and days controls. 3 disables and clears them. Any
	''' other value changes nothing.
	''' </summary>
	Private Sub subHabilitaCamposHolerite_Itau(parOpcao)
		Try
			'Apenas Habilitando / Desabilitando
			If parOpcao = 0 Then
				chkHolerite.Enabled = True
				Me.msknrDiasDisponibilizacao.Enabled = False
				Me.mskcdMensagemAniversario.Enabled = False
				Me.mskcdMensagemGeral.Enabled = False
				' The lists are cleared only while still enabled, so the contents of an already
				' disabled list are kept.
				If Me.lstMensagem.Enabled = True Then Me.lstMensagem.Clear()
				Me.lstMensagem.Enabled = False
				If Me.lstPrioridade.Enabled = True Then Me.lstPrioridade.Clear()
				Me.lstPrioridade.Enabled = False
				Me.lblMensagem.Enabled = False
				Me.lblSeqPrioridade.Enabled = False
			ElseIf parOpcao = 1 Then
				If chkHolerite.Enabled = True Then chkHolerite.Value = 0
				chkHolerite.Enabled = False
				If Me.lstMensagem.Enabled = True Then Me.lstMensagem.Clear()
				Me.lstMensagem.Enabled = False
				If Me.lstPrioridade.Enabled = True Then Me.lstPrioridade.Clear()
				Me.lstPrioridade.Enabled = False
				Me.lblMensagem.Enabled = False
				Me.lblSeqPrioridade.Enabled = False
				If Me.msknrDiasDisponibilizacao.Enabled = True Then Me.msknrDiasDisponibilizacao.Clear()
				Me.msknrDiasDisponibilizacao.Enabled = False
				Me.mskcdMensagemAniversario.Enabled = False
				Me.mskcdMensagemGeral.Enabled = False
			ElseIf parOpcao = 2 Then
				Me.lstMensagem.Enabled = True
				Me.lstPrioridade.Enabled = True
				Me.lblMensagem.Enabled = True
				Me.lblSeqPrioridade.Enabled = True
				Me.chkComplJuntoDsVerba.Enabled = True
				Me.mskVerbaSaldoMargemConsig.Enabled = True
				Me.mskcdMensagemAniversario.Enabled = True
				Me.mskcdMensagemGeral.Enabled = True
				Me.msknrDiasDisponibilizacao.Enabled = True
			ElseIf parOpcao = 3 Then
				If Me.lstMensagem.Enabled = True Then Me.lstMensagem.Clear()
				Me.lstMensagem.Enabled = False
				If Me.lstPrioridade.Enabled = True Then Me.lstPrioridade.Clear()
				Me.lstPrioridade.Enabled = False
				' Unlike option 1, option 3 also resets the chkComplJuntoDsVerba checkbox and the
				' mskVerbaSaldoMargemConsig field.
				Me.chkComplJuntoDsVerba.Value = 0
				Me.chkComplJuntoDsVerba.Enabled = False
				Me.mskVerbaSaldoMargemConsig.Clear()
				Me.mskVerbaSaldoMargemConsig.Enabled = False
				Me.lblMensagem.Enabled = False
				Me.lblSeqPrioridade.Enabled = False
				Me.mskcdMensagemAniversario.Enabled = False
				Me.mskcdMensagemGeral.Enabled = False
				If Me.msknrDiasDisponibilizacao.Enabled = True Then Me.msknrDiasDisponibilizacao.Clear()
				Me.msknrDiasDisponibilizacao.Enabled = False
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub subGeraHoleriteItau()
		' Segments are written in the fixed order D, E, F.
		Call subGera_Segmento_D()
		Call subGera_Segmento_E()
		Call subGera_Segmento_F()
	End Sub

End Class
