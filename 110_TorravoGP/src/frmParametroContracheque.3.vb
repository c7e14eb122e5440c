' Event handlers for a form that edits contracheque layout parameters. They look up message codes
' in the Texto table, check each numeric field's range when focus leaves it, switch between the
' general tab and the front and back layout tabs, and move or delete field labels on the front
' layout from the keyboard. The cboTipoContracheque selection decides which fields, the back-side
' tab and the "Troca Layout" button are available. Several exit handlers re-apply the same rule
' that shows the optViaAbaixo/optViaLado choice. Lookups pass their result through the shared
' glbItemSelect, and every handler except picContracheque_KeyUp routes exceptions to supTrataErro.
Imports VBLibrary
Imports VBLibrary.VB6Convert
Imports VBLibrary.VB6Constants
Imports VBLibrary.VBRUN
Imports VBLibrary.VBMsgBoxResult

Imports System.Windows
Imports SUControls.SUSPButtons
Imports SUControls.SULabelTextBox
Partial Public Class frmParametroContracheque
	Inherits frmBase

	Private Sub mskcdMensagemGeral_ButtonClick() _
	Handles mskcdMensagemGeral.ButtonClick

		Try

			' Pending messages are processed before the hourglass is set, so the pointer change
			' shows before the lookup runs.
			DoEvents6()
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			ConsultaTabela("Texto", "")

			' After ConsultaTabela returns, a nonempty glbItemSelect is taken as the chosen code.
			' It is reset right after use so a later lookup on another field does not pick up this
			' value.
			If glbItemSelect <> "" Then
				mskcdMensagemGeral.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6
				supVoltaCampo(mskcdMensagemGeral)
				' The queued TAB moves focus past the field once a code is picked, which in turn
				' raises mskcdMensagemGeral_Leave and fills the description label; the Ani lookup
				' does not send it.
				SendKeys("{TAB}", False)
			End If

			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub mskcdMensagemGeral_Leave() _
	Handles mskcdMensagemGeral.Leave

		Dim rsTexto As DAORecordset

		Try
			If Not supValidaCampo(mskcdMensagemGeral) Then
				Exit Sub
			End If

			' The label is cleared first, so an emptied field, a zero code or an unknown code
			' never keeps a stale description.
			lblMensagemGeral.Caption = ""

			' Val returns 0 for empty or non-numeric text, so those cases skip the query entirely.
			If Val(mskcdMensagemGeral.Text) = 0 Then
				Exit Sub
			End If

			' Only the number is put into the SQL, through Val and CLng; for example, text "12a"
			' queries cdTexto = 12.
			glbSQL = "Select * from Texto where cdTexto = " & CLng(Val(mskcdMensagemGeral.Text))
			' A False return from supCreateRecordset ends the check silently, without a message
			' and with the label left empty.
			If Not supCreateRecordset(glbSQL, _
								  0, _
								  glbDataBaseEmpresa, _
								  glbDatabaseEmpresaODBC, _
								  tpForwardOnly, _
								  glbPlataforma, _
								  rsTexto) Then
				Exit Sub
			End If

			' An empty forward-only result means the code does not exist, so the field is handed
			' back to supVoltaCampo; otherwise NmTexto from the first row becomes the label.
			If rsTexto.EOF Then
				supSMsgBox("Mensagem Geral não cadastrada.", vbInformation)
				supVoltaCampo(mskcdMensagemGeral)
			Else
				lblMensagemGeral.Caption = rsTexto.Fields("NmTexto").Value
			End If

			rsTexto.Close()

		Catch ex As Exception
			supTrataErro(Err)
		End Try


	End Sub

	Private Sub picPrincipal_Click(ByRef PreviousTab As Short) _
	Handles picPrincipal.Click

		Try

			' The button bar and window handle are stored in shared globals each time the tab
			' changes.
			glbControl = sbbButtonBar
			glbhWnd = hWnd

			Select Case picPrincipal.Tab
				Case 0
					EscondeBarraDeCampos()
					cboTipoContracheque.SetFocus()
				Case 1
					' Both layout tabs need the line count; when it is empty the user is sent back
					' to tab 0 and the field.
					If msknrLinhaCcheque.Text = "" Then
						supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						picPrincipal.Tab = 0
						supVoltaCampo(msknrLinhaCcheque)
					Else
						' Empty occurrence and column fields get defaults of 0 and 80 before the
						' CInt conversions, which would throw on empty text. For example, with 30
						' lines and an empty column field, AjustaPicImpressaoFrente(30, 80) is
						' called and the field then shows 80.
						msknrOcorrContracheque.Text = If(msknrOcorrContracheque.Text = "", "0", msknrOcorrContracheque.Text)
						msknrLinhaCcheque.Text = If(msknrLinhaCcheque.Text = "", "25", msknrLinhaCcheque.Text)
						msknrColunaCcheque.Text = If(msknrColunaCcheque.Text = "", "80", msknrColunaCcheque.Text)
						AjustaPicImpressaoFrente(CInt(msknrLinhaCcheque.Text), CInt(msknrColunaCcheque.Text))
						MostraBarraDeCampos()
						picContracheque.SetFocus()
					End If
				' Tab 2 runs the same checks as tab 1 but sizes and focuses the back-side canvas;
				' it is only reachable when cboTipoContracheque_Click has made it visible.
				Case 2
					If msknrLinhaCcheque.Text = "" Then
						supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						picPrincipal.Tab = 0
						supVoltaCampo(msknrLinhaCcheque)
					Else
						msknrOcorrContracheque.Text = If(msknrOcorrContracheque.Text = "", "0", msknrOcorrContracheque.Text)
						msknrLinhaCcheque.Text = If(msknrLinhaCcheque.Text = "", "25", msknrLinhaCcheque.Text)
						msknrColunaCcheque.Text = If(msknrColunaCcheque.Text = "", "80", msknrColunaCcheque.Text)
						AjustaPicImpressaoVerso(CInt(msknrLinhaCcheque.Text), CInt(msknrColunaCcheque.Text))
						MostraBarraDeCampos()
						picContrachequeVerso.SetFocus()
					End If
			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub mskcdMensagemAni_ButtonClick() _
	Handles mskcdMensagemAni.ButtonClick

		Try

			DoEvents6()
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			ConsultaTabela("Texto", "")

			If glbItemSelect <> "" Then
				mskcdMensagemAni.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6
				supVoltaCampo(mskcdMensagemAni)
			End If

			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub cboTipoContracheque_Click() _
	Handles cboTipoContracheque.Click

		Try
			' Types at list positions 2, 3 and 4 have a back side, so tab 2 is shown only for
			' them.
			If cboTipoContracheque.ListIndex = 2 Or _
			   cboTipoContracheque.ListIndex = 3 Or _
			   cboTipoContracheque.ListIndex = 4 Then _
				picPrincipal.set_TabVisible(2, True) _
			Else _
				picPrincipal.set_TabVisible(2, False)

			Select Case cboTipoContracheque.ListIndex

				' This case differs from 3 and 4 only in hiding the horizontal spacing and
				' occurrence fields; cases 3 and 4 set the same visibility.
				Case 2 ' Zebrado
					sbbButtonBar.Buttons.Item("Troca Layout").Enabled = True
					mskNrContrachequePagina.Visible = True
					msknrLinhaEntreCChequeVerso.Visible = True
					mskLinhasInicioFrente.Visible = True
					mskLinhasInicioVerso.Visible = True

					msknrColunaEntreCcheque.Visible = False
					msknrOcorrContracheque.Visible = False
					chkInverteVerso.Visible = False
					mskNumeroVias.Visible = False
					txtFigura.Visible = False
					cboTipoImpressao.Visible = False
					lblTipoImpressao.Visible = False
					optViaAbaixo.Visible = False
					optViaLado.Visible = False

				Case 3 ' Ordinário
					sbbButtonBar.Buttons.Item("Troca Layout").Enabled = True
					mskNrContrachequePagina.Visible = True
					msknrLinhaEntreCChequeVerso.Visible = True
					mskLinhasInicioFrente.Visible = True
					mskLinhasInicioVerso.Visible = True

					msknrColunaEntreCcheque.Visible = True
					msknrOcorrContracheque.Visible = True
					chkInverteVerso.Visible = False
					mskNumeroVias.Visible = False
					txtFigura.Visible = False
					cboTipoImpressao.Visible = False
					lblTipoImpressao.Visible = False
					optViaAbaixo.Visible = False
					optViaLado.Visible = False

				Case 4 ' Modelo Final
					sbbButtonBar.Buttons.Item("Troca Layout").Enabled = True
					mskNrContrachequePagina.Visible = True
					msknrLinhaEntreCChequeVerso.Visible = True
					mskLinhasInicioFrente.Visible = True
					mskLinhasInicioVerso.Visible = True

					msknrColunaEntreCcheque.Visible = True
					msknrOcorrContracheque.Visible = True
					chkInverteVerso.Visible = False
					mskNumeroVias.Visible = False
					txtFigura.Visible = False
					cboTipoImpressao.Visible = False
					lblTipoImpressao.Visible = False
					optViaAbaixo.Visible = False
					optViaLado.Visible = False

				' Any other type, including ListIndex -1, hides the per-page and back-side fields,
				' disables layout switching, and shows copies, image and print type instead.
				Case Else
					sbbButtonBar.Buttons.Item("Troca Layout").Enabled = False
					mskNrContrachequePagina.Visible = False
					msknrLinhaEntreCChequeVerso.Visible = False
					mskLinhasInicioFrente.Visible = False
					mskLinhasInicioVerso.Visible = False

					msknrColunaEntreCcheque.Visible = True
					msknrOcorrContracheque.Visible = True
					chkInverteVerso.Visible = False
					mskNumeroVias.Visible = True
					txtFigura.Visible = True
					cboTipoImpressao.Visible = True
					lblTipoImpressao.Visible = True
					' The via-position choice appears only when there is more than one
					' contracheque across and more than one copy; for example, 2 across and 2
					' copies shows it, while 2 across and 1 copy leaves it hidden from the earlier
					' cases.
					If Val(msknrOcorrContracheque.Text) > 1 And _
								Val(mskNumeroVias.Text) > 1 Then
						optViaAbaixo.Visible = True
						optViaLado.Visible = True
					End If

			End Select

		Catch ex As Exception
			supTrataErro(Err)
		End Try

	End Sub

	Private Sub mskNumeroVias_Leave() _
	Handles mskNumeroVias.Leave

		Try
			If Not supValidaCampo(mskNumeroVias) Then
				Exit Sub
			End If

			' Empty or "0" becomes 1, so at least one copy is always recorded once focus leaves
			' the field.
			If mskNumeroVias.Text = "" Or mskNumeroVias.Text = "0" Then mskNumeroVias.Text = "1"

			If Val(msknrOcorrContracheque.Text) > 1 And _
					   Val(mskNumeroVias.Text) > 1 Then
				optViaAbaixo.Visible = True
				optViaLado.Visible = True
			Else
				optViaAbaixo.Visible = False
				optViaAbaixo.Value = True
				optViaLado.Visible = False
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub txtFigura_ButtonClick() _
    Handles txtFigura.ButtonClick

		Try

			'** Define padrões para o CommonDialog
			cmdAchaArquivo.FileName = "*.bmp"
			cmdAchaArquivo.Filter = "Imagens de Contra-Cheques(*.bmp)|*.bmp"
			cmdAchaArquivo.FilterIndex = 1
			cmdAchaArquivo.CancelError = True
			cmdAchaArquivo.DefaultExt = "bmp"
			cmdAchaArquivo.InitDir = App6.Path
			cmdAchaArquivo.FileName = ""


			cmdAchaArquivo.DialogTitle = "Abrir"
			' Action = 1 shows the Open dialog; with CancelError set, cancelling is reported as an
			' error instead of returning an empty name.
			cmdAchaArquivo.Action = 1


			' The chosen path is copied only when no error is recorded; otherwise the image field
			' is cleared.
			If Err.Number = 0 Then
				txtFigura.Text = cmdAchaArquivo.FileName
			Else
				txtFigura.Text = ""
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub msknrLinhaCcheque_Leave() _
	Handles msknrLinhaCcheque.Leave

		Try
			' Each exit check follows the same order: the generic validation, then the
			' required-content check, then the range limit. An early False from either helper ends
			' the handler before the limit is tested.
			If Not supValidaCampo(msknrLinhaCcheque) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(msknrLinhaCcheque) Then
				Exit Sub
			End If

			' The upper bound comes from NrMaxLinhasVisiveis; a larger value is shown in the
			' message and the field is handed back.
			If Val(msknrLinhaCcheque.Text) > NrMaxLinhasVisiveis Then
				supSMsgBox("Número de Linhas não pode ser maior que " & NrMaxLinhasVisiveis & _
						   "(" & msknrLinhaCcheque.Text & ").", vbExclamation)

				supVoltaCampo(msknrLinhaCcheque)

			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub mskLinhasInicioFrente_Leave() _
	Handles mskLinhasInicioFrente.Leave

		Try
			If Not supValidaCampo(mskLinhasInicioFrente) Then
				Exit Sub
			End If

			' Empty text goes only to the required-content check, because ElseIf keeps it away
			' from the range test; a filled value such as "12" fails the limit of 10.
			If Trim(mskLinhasInicioFrente.Text) = "" Then
				If supCampoPreenchido(mskLinhasInicioFrente) Then
					Exit Sub
				End If
			ElseIf Val(mskLinhasInicioFrente.Text) > 10 Then
				supSMsgBox("Linhas no início da página Frente não pode ser maior que 10 (" & mskLinhasInicioFrente.Text & ").", vbExclamation)

				supVoltaCampo(mskLinhasInicioFrente)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub mskLinhasInicioVerso_Leave() _
	Handles mskLinhasInicioVerso.Leave

		Try
			If Not supValidaCampo(mskLinhasInicioVerso) Then
				Exit Sub
			End If

			If Trim(mskLinhasInicioVerso.Text) = "" Then
				If supCampoPreenchido(mskLinhasInicioVerso) Then
					Exit Sub
				End If
			ElseIf Val(mskLinhasInicioVerso.Text) > 10 Then
				supSMsgBox("Linhas no início da página Do Verso não pode ser maior que 10 (" & mskLinhasInicioVerso.Text & ").", vbExclamation)

				supVoltaCampo(mskLinhasInicioVerso)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub msknrColunaEntreCcheque_Leave() _
	Handles msknrColunaEntreCcheque.Leave

		Try
			If Not supValidaCampo(msknrColunaEntreCcheque) Then
				Exit Sub
			End If

			' Zero is accepted before the required check and the limit, so no spacing between
			' columns is a valid entry.
			If msknrColunaEntreCcheque.Text = "0" Then
				Exit Sub
			End If

			If Not supCampoPreenchido(msknrColunaEntreCcheque) Then
				Exit Sub
			End If

			If Val(msknrColunaEntreCcheque.Text) > 25 Then
				supSMsgBox("Colunas entre Contracheques não pode ser maior que 25 (" & msknrColunaEntreCcheque.Text & ").", vbExclamation)

				supVoltaCampo(msknrColunaEntreCcheque)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub mskNrContrachequePagina_Leave() _
	Handles mskNrContrachequePagina.Leave

		Try
			If Not supValidaCampo(mskNrContrachequePagina) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(mskNrContrachequePagina) Then
				Exit Sub
			End If

			' At most 5 contracheques stacked per page; "6" is rejected.
			If Val(mskNrContrachequePagina.Text) > 5 Then
				supSMsgBox("Número de Contracheques na Vertical não pode ser maior que 5 (" & mskNrContrachequePagina.Text & ").", vbExclamation)

				supVoltaCampo(mskNrContrachequePagina)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub msknrLinhaEntreCCheque_Leave() _
	Handles msknrLinhaEntreCCheque.Leave

		Try
			If Not supValidaCampo(msknrLinhaEntreCCheque) Then
				Exit Sub
			End If

			' Same rule as the top-margin fields: empty text goes to the required check, and other
			' values must not exceed 10 lines.
			If Trim(msknrLinhaEntreCCheque.Text) = "" Then
				If supCampoPreenchido(msknrLinhaEntreCCheque) Then
					Exit Sub
				End If
			ElseIf Val(msknrLinhaEntreCCheque.Text) > 10 Then
				supSMsgBox("Linhas entre Contracheques da Frente não pode ser maior que 10 (" & msknrLinhaEntreCCheque.Text & ").", vbExclamation)

				supVoltaCampo(msknrLinhaEntreCCheque)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub msknrLinhaEntreCChequeVerso_Leave() _
	Handles msknrLinhaEntreCChequeVerso.Leave

		Try
			If Not supValidaCampo(msknrLinhaEntreCChequeVerso) Then
				Exit Sub
			End If

			If Trim(msknrLinhaEntreCChequeVerso.Text) = "" Then
				If supCampoPreenchido(msknrLinhaEntreCChequeVerso) Then
					Exit Sub
				End If
			ElseIf Val(msknrLinhaEntreCChequeVerso.Text) > 10 Then
				supSMsgBox("Linhas entre Contracheques Do Verso não pode ser maior que 10 (" & msknrLinhaEntreCChequeVerso.Text & ").", vbExclamation)

				supVoltaCampo(msknrLinhaEntreCChequeVerso)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub msknrColunaCCheque_Leave() _
    Handles msknrColunaCcheque.Leave

		Try
			If Not supValidaCampo(msknrColunaCcheque) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(msknrColunaCcheque) Then
				Exit Sub
			End If

			' The character limit comes from NrMaxColunasVisiveis, in the same way that the line
			' limit comes from NrMaxLinhasVisiveis.
			If Val(msknrColunaCcheque.Text) > NrMaxColunasVisiveis Then
				supSMsgBox("Número de Caracteres não pode ser maior que " & NrMaxColunasVisiveis & _
						   " (" & msknrColunaCcheque.Text & ").", vbExclamation)

				supVoltaCampo(msknrColunaCcheque)

			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub msknrOcorrContraCheque_Leave() _
    Handles msknrOcorrContracheque.Leave

		Try
			If Not supValidaCampo(msknrOcorrContracheque) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(msknrOcorrContracheque) Then
				Exit Sub
			End If

			' Unlike the copies field, this also needs a type below list position 2. For example,
			' 3 across, 2 copies and type 0 shows and enables both options, while type 3 hides
			' them.
			If Val(msknrOcorrContracheque.Text) > 1 And _
					   Val(mskNumeroVias.Text) > 1 And _
					   cboTipoContracheque.ListIndex < 2 Then
				optViaAbaixo.Enabled = True
				optViaLado.Enabled = True
				optViaAbaixo.Visible = True
				optViaLado.Visible = True
			Else
				optViaAbaixo.Visible = False
				optViaLado.Visible = False
			End If

			' The limit of 5 is checked after the visibility update, so a rejected value such as 6
			' can still leave the options visible.
			If Val(msknrOcorrContracheque.Text) > 5 Then
				supSMsgBox("Número de Contracheques na Horizontal não pode ser maior que 5 (" & msknrOcorrContracheque.Text & ").", vbExclamation)

				supVoltaCampo(msknrOcorrContracheque)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	' Evento adicionado para não mostrar a label do campo se o mouse estiver fora das bordas do
	' contracheque.
	Private Sub panPagina2_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) _
	Handles panPagina2.MouseMove
		Try
			' Hiding the name label here is what stops the Delete key in picContracheque_KeyUp
			' from acting when the pointer is outside the contracheque.
			lblnmCampo.Visible = False
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub picContracheque_KeyUp(ByRef keyCode As Short, ByRef shift As Short) _
    Handles picContracheque.KeyUp

		' Delete acts only while lblnmCampo is visible, that is, while a label on the front is
		' under the pointer. Confirming removes the label at locIndexAnterior and stops; answering
		' No falls through, and since Delete is not an arrow key nothing moves.
		If keyCode = Keys.Delete AndAlso lblnmCampo.Visible Then
			If supFMsgBox(String.Format("Confirma exclusão Do campo '{0}' ?", Trim(lblnmCampo.Caption)),
					vbQuestion + vbYesNo, 0) = vbYes Then
				ExcluirLabelFrente(locIndexAnterior)
				Return
			End If
		End If

		' Move o objeto na tela com as setas do teclado
		Dim movimentoX As Integer = 10
		Dim movimentoY As Integer = 10

		Dim movimentoXAdicional As Integer = 0
		Dim movimentoYAdicional As Integer = 0

		' Holding Ctrl adds one line height to the step. For example, if AlturaDaLinha were 15,
		' Ctrl+Down would move the label 25 units down instead of 10.
		If ModifierKeys.HasFlag(Keys.Control) Then
			movimentoXAdicional = AlturaDaLinha
			movimentoYAdicional = AlturaDaLinha
		End If

		' The label at locIndexAnterior is fetched before the move, and a Nothing result leaves
		' the arrow keys without effect.
		Dim label = ObterLabelFrentePorIndice(locIndexAnterior)

		movimentoX += movimentoXAdicional
		movimentoY += movimentoYAdicional

		If Not label Is Nothing Then
			Dim posicaoXAnterior = label.Left
			Dim posicaoYAnterior = label.Top

			' Each arrow changes only one coordinate and passes the other unchanged;
			' MoverLabelDaFrente receives absolute positions computed from the label's current
			' Left and Top.
			If keyCode = Keys.Left Then MoverLabelDaFrente(locIndexAnterior, posicaoXAnterior - movimentoX, posicaoYAnterior)
			If keyCode = Keys.Right Then MoverLabelDaFrente(locIndexAnterior, posicaoXAnterior + movimentoX, posicaoYAnterior)
			If keyCode = Keys.Up Then MoverLabelDaFrente(locIndexAnterior, posicaoXAnterior, posicaoYAnterior - movimentoY)
			If keyCode = Keys.Down Then MoverLabelDaFrente(locIndexAnterior, posicaoXAnterior, posicaoYAnterior + movimentoY)
		End If
	End Sub

	' Evento adicionado para limpar o nome do campo para quando não estiver posicionado em um label
	' Isso evita de excluir um label quando não é para excluir
	Private Sub picBordaContracheque_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) _
	Handles picBordaContracheque.MouseMove
		Try
			' Hiding lblnmCampo when the pointer reaches the border keeps the Delete handler from
			' removing the last label that was hovered.
			lblnmCampo.Visible = False
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
