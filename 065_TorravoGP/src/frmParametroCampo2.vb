' Edits one field's layout settings, held in the shared glbParametroCampo record, and reports the
' result through its inOperacao value. Saving validates the inputs, copies them into
' glbParametroCampo and sets "ATUALIZA". Deleting sets "EXCLUI" and cancelling sets an empty
' string, and each of these then unloads the form. The mask combo's handlers share
' subColocaMascaraCampo, which reads locKeyCode to preview the neighbouring item when an arrow key
' is pressed. The content-code widgets are shown only for accumulator 56.
Partial Friend Class frmParametroCampo2

	''' <summary>
	''' Written back to the screen mouse pointer in Form_Unload.
	''' </summary>
	Private locSalvaCursor As Short
	Private locIndex As Short
	Private locnmForm As String = ""
	''' <summary>
	''' Values written to glbParametroCampo.inOperacao before the form unloads.
	''' </summary>
	Private Const CN_EXCLUI As String = "EXCLUI"
	Private Const CN_ATUALIZA As String = "ATUALIZA"
	Private locinImprimeDescricao As Short
	Private locCdCampo As Short
	''' <summary>
	''' One-character field type: "N" makes Grava reject sizes over 18.
	''' </summary>
	Private loctpCampo As New VBLibrary.VB6FixedString(1)
	''' <summary>
	''' Decimal places used to build the sample mask; 0 gives a mask with no decimal part.
	''' </summary>
	Private locNrDecimaisCampo As Short
	''' <summary>
	''' Last arrow key pressed in the mask combo: 38 is up, 40 is down, 0 is none.
	''' subColocaMascaraCampo moves its preview index by one in that direction.
	''' </summary>
	Private locKeyCode As Short
	Private LocdsMascaraCampo As String = ""
	Const WM_USER As Short = 1024
	''' <summary>
	''' 1024 + 12 = 1036 is the message passed to SendMessage in subProcuraMascara to search
	''' cboMascaraCampo's list.
	''' </summary>
	Const CB_FINDSTRING As Short = (WM_USER + 12)
	Const CB_FINDSTRINGEXACT As Short = (WM_USER + 24)
	Private Declare Function SetWindowPos Lib "User" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Short, ByVal x As Short, ByVal y As Short, ByVal cx As Short, ByVal cy As Short, ByVal wFlags As Short) As Short

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponents()
		AddHandler MyBase.Load, AddressOf Form_Load
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_004, lblComum_005, lblComum_003, lblComum_002, lblComum_001, lblComum_000})
		lblConteudoCampo = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblConteudoCampo_000})
		lblCampoAcumulador = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCampoAcumulador_001})
		Label2 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label2_000})
		MyBase.ObjectIsInitializing = False
	End Sub

	''' <summary>
	''' Shows the content-code field and its labels only when the chosen accumulator's number is 56.
	''' Otherwise it resets nrCampoAcumulador to 0 and clears mskcdConteudo, so Grava later stores
	''' Val("") = 0 in vlConteudo.
	''' </summary>
	Private Sub cboCampoAcumulador_Leave() Handles cboCampoAcumulador.Leave
		Try

			If glbCampoAcumulador(cboCampoAcumulador.ListIndex).nrCampoAcumulador = 56 Then
				lblConteudoCampo(0).Visible = True
				mskcdConteudo.Visible = True
				lbldsConteudo.Visible = True
			Else
				lblConteudoCampo(0).Visible = False
				mskcdConteudo.Visible = False
				lbldsConteudo.Visible = False
				glbParametroCampo.nrCampoAcumulador = 0
				mskcdConteudo.Text = ""
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub cboMascaraCampo_Change() Handles cboMascaraCampo.Change
		Try
			subColocaMascaraCampo()


		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Clears locKeyCode so the preview uses the item the click selected rather than a stale arrow
	''' offset.
	''' </summary>
	Private Sub cboMascaraCampo_Click() Handles cboMascaraCampo.Click
		Try
			locKeyCode = 0
			subColocaMascaraCampo()

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub cboMascaraCampo_Enter() Handles cboMascaraCampo.Enter
		Try
			subColocaMascaraCampo()

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Ignores every key except up and down. The key is stored before refreshing, so the preview
	''' shows the item one step from the current ListIndex.
	''' </summary>
	Private Sub cboMascaraCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboMascaraCampo.KeyDown
		Try

			If (KeyCode <> 38 And KeyCode <> 40) Then Exit Sub
			locKeyCode = KeyCode
			cboMascaraCampo_Change()

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Clears locKeyCode so the final preview and LocdsMascaraCampo match the selected item.
	''' </summary>
	Private Sub cboMascaraCampo_Leave() Handles cboMascaraCampo.Leave
		Try
			locKeyCode = 0
			subColocaMascaraCampo()

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub


	''' <summary>
	''' Validates in order and stops at the first failure with nothing written. Only after every
	''' check passes are the values copied into glbParametroCampo and the form unloaded.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Try

      If Not supCampoPreenchido(Me.txtdsCampo) Then Exit Sub
      If Not supCampoPreenchido(Me.mskNrTamanhoCampo) Then Exit Sub
      If glbParametroCampo.nrCampoAcumulador = 56 Then
				If Not supCampoPreenchido(Me.mskcdConteudo) Then Exit Sub
			End If
			If glbParametroCampo.nrCampoBoletim = 9005 Then
				If Not supCampoPreenchido(Me.cboCampoAcumulador) Then Exit Sub
			End If

			If Val(mskNrTamanhoCampo.Text) > 18 And loctpCampo.Value = "N" Then
        supSMsgBox("Tamanho máximo para um campo numérico é 18 posições!", MsgBoxStyle.Exclamation)
        supVoltaCampo(Me.mskNrTamanhoCampo)
				Exit Sub
			End If


			' The field must end inside the record. For example, column 10 with size 5 on a
			' 14-byte record gives 15 > 15, which is false, so the field ends at 14 and passes.
			' Column 11 gives 16 > 15 and is rejected.
			If Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) > Val(GPForms.frmFormatacaoArquivo.txtNrTamanhoRegistro.Text) + 1 Then
				supSMsgBox("Coluna Inicial Maior que Tamanho do Registro", MsgBoxStyle.Exclamation)
				supVoltaCampo(Me.mskNrTamanhoCampo)
				Exit Sub
			End If

			glbParametroCampo.inOperacao = CN_ATUALIZA
			' For code 9999 the size is the trimmed length of the typed literal, not the size box.
			If locCdCampo = 9999 Then
				glbParametroCampo.vlTamanhoCampo = Len(Trim(txtdsConteudoInformado.Text))
			Else
				glbParametroCampo.vlTamanhoCampo = mskNrTamanhoCampo.Text
			End If


			' For these two boletim fields the description is replaced by the literal content.
			If glbParametroCampo.nrCampoBoletim = 9999 Or glbParametroCampo.nrCampoBoletim = 9008 Then
				glbParametroCampo.dsCampo = Trim(txtdsConteudoInformado.Text)
			End If

			' A blank mask combo keeps the mask already stored.
			glbParametroCampo.inMascaraCampo = IIf(Trim(cboMascaraCampo.Text) = "", glbParametroCampo.inMascaraCampo, cboMascaraCampo.Text)

			' Empty boxes store 0 rather than failing the conversion.
			glbParametroCampo.nrRepeticoes = IIf(mskNumeroRepeticoes.Text <> "", mskNumeroRepeticoes.Text, 0)
			glbParametroCampo.nrColuna = IIf(mskColunaInicial.Text <> "", mskColunaInicial.Text, 0)

			If Me.cboCampoAcumulador.Visible Then
				glbParametroCampo.nrCampoAcumulador = glbCampoAcumulador(cboCampoAcumulador.ListIndex).nrCampoAcumulador
			End If




			' Val returns 0 for blank or non-numeric text.
			glbParametroCampo.vlConteudo = Val(mskcdConteudo.Text)

			VBLibrary.VB6Methods.Unload6(Me)


		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub
	''' <summary>
	''' Only "Cancela" is handled. Errors here go straight to a message box instead of supTrataErro.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try

			Select Case parEvento
				Case "Cancela"
					cmdCancela_Click()

			End Select


		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	Private Sub cmdCancela_Click()
		Try
			' An empty inOperacao marks the edit as cancelled.
			glbParametroCampo.inOperacao = ""

			VBLibrary.VB6Methods.Unload6(Me)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' For the listed boletim codes, opens the "Verba" lookup. Independently, accumulator 56 opens
	''' the account-type lookup, so one click can run both. An empty glbItemSelect means nothing was
	''' chosen, and focus returns to the field.
	''' </summary>
	Private Sub mskcdConteudo_ButtonClick() Handles mskcdConteudo.ButtonClick

		Try


			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


			Select Case glbParametroCampo.nrCampoBoletim

				Case 118, 120, 121, 122, 123, 124, 127

					ConsultaTabela("Verba", "")

					If glbItemSelect <> "" Then
						mskcdConteudo.Text = glbItemSelect
						lbldsConteudo.Caption = Procuraverba(mskcdConteudo.Text, "A")
					Else
						supVoltaCampo(Me.mskcdConteudo)
					End If


			End Select

			If glbParametroCampo.nrCampoAcumulador = 56 Then
				ConsultaTabela("Tipo de Conta Corrente", "")

				If glbItemSelect <> "" Then
					mskcdConteudo.Text = glbItemSelect
					lbldsConteudo.Caption = LeituraTipoContaCorrente(mskcdConteudo.Text)
				Else
					supVoltaCampo(Me.mskcdConteudo)
				End If

			End If


			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault


		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub



	''' <summary>
	''' Only flags the deletion and closes; nothing else in glbParametroCampo changes.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Try

			glbParametroCampo.inOperacao = CN_EXCLUI
			VBLibrary.VB6Methods.Unload6(Me)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown

		Try



			' Esc closes the form through supFechaForm.
			If vbKeyEscape = KeyCode Then

				supFechaForm()

			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		Try

			VBLibrary.VB6Methods.Screen6.MousePointer = CType(locSalvaCursor, VBLibrary.VBRUN.MousePointerConstants)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try


	End Sub

	Private Sub mskcdConteudo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdConteudo.KeyDown
		Try


			Select Case KeyCode

				Case Else


			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' A blank or zero code clears the description and skips the lookup. Otherwise the boletim code
	''' picks the lookup, and an empty description counts as invalid and returns focus.
	''' </summary>
	Private Sub mskcdConteudo_Leave() Handles mskcdConteudo.Leave
		Try

			If mskcdConteudo.Text = "" Or Val(mskcdConteudo.Text) = 0 Then
				lbldsConteudo.Caption = ""
				Exit Sub
			End If

			Select Case glbParametroCampo.nrCampoBoletim

				Case 118, 120, 121, 122, 123, 124, 127
					lbldsConteudo.Caption = Procuraverba(mskcdConteudo.Text, "A")
				Case Else
					lbldsConteudo.Caption = LeituraTipoContaCorrente(mskcdConteudo.Text)
			End Select


			If lbldsConteudo.Caption = "" Then
				supSMsgBox("Tipo Conta Corrente Inválido", MsgBoxStyle.Exclamation)
				supVoltaCampo(Me.mskcdConteudo)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub mskColunaInicial_Leave() Handles mskColunaInicial.Leave
		Try

			' Last column is start + size − 1, e.g. 10 + 5 − 1 = 14.
			mskColunaFinal.Text = Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) - 1

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try


	End Sub

	Private Sub mskNrTamanhoCampo_Leave() Handles mskNrTamanhoCampo.Leave
		Try

      If Not supCampoPreenchido(Me.mskNrTamanhoCampo) Then Exit Sub
      ' Limits the literal to the new size and cuts any existing text, e.g. "ABCDE" becomes "ABC"
      ' at size 3.
      Me.txtdsConteudoInformado.MaxLength = mskNrTamanhoCampo.Text
			Me.txtdsConteudoInformado.Text = Strings.Left(txtdsConteudoInformado.Text, mskNrTamanhoCampo.Text)

			' For these two codes the repetition count follows the size.
			If locCdCampo = 8005 Or locCdCampo = 8006 Then
				mskNumeroRepeticoes.Text = mskNrTamanhoCampo.Text
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Builds a sample number of nines for the size and decimals, then formats it with the selected
	''' mask into txtExemplo. For example, size 8 with 2 decimals gives NrDecimais 3 and the sample
	''' "99999,99". The size check repeats here because arrow and click events can reach it before
	''' Grava.
	''' </summary>
	Private Sub subColocaMascaraCampo()

    If Val(mskNrTamanhoCampo.Text) > 18 Then
      supSMsgBox("Tamanho máximo para um campo numérico é 18 posições!", MsgBoxStyle.Exclamation)
      supVoltaCampo(Me.mskNrTamanhoCampo)
      Exit Sub
    End If

    Dim MascaraCampo As String = ""
		Dim NrDecimais As Short


    NrDecimais = IIf(locNrDecimaisCampo > 0, locNrDecimaisCampo + 1, 0)
    MascaraCampo = VBLibrary.VB6Methods.String6(mskNrTamanhoCampo.Text - NrDecimais, "9")
    If locNrDecimaisCampo > 0 Then MascaraCampo = MascaraCampo & "," & VBLibrary.VB6Methods.String6(locNrDecimaisCampo, "9")

		Dim ListImndex As Short
		ListImndex = cboMascaraCampo.ListIndex

		' The index is clamped: up at item 0 and down at the last item leave it unchanged.
		If locKeyCode = 38 Then
			If ListImndex <> 0 Then
				ListImndex = ListImndex - 1
			End If
		Else
			If locKeyCode = 40 Then
				If ListImndex <> cboMascaraCampo.ListCount - 1 Then
					ListImndex = ListImndex + 1
				End If
			End If
		End If

    ' Sizes 16–18 format the numeric value minus 10. "CPF" masks and type "D" fields format the
    ' sample with itself as the mask.
    If Val(mskNrTamanhoCampo.Text) > 15 Then
      txtExemplo.Text = VBLibrary.VB6Methods.Format6(Val(MascaraCampo) - 10, cboMascaraCampo.List(ListImndex), 0, 0)
    ElseIf UCase(cboMascaraCampo.List(ListImndex)) = "CPF" Or glbParametroCampo.tpCampo = "D" Then
      txtExemplo.Text = VBLibrary.VB6Methods.Format6(MascaraCampo, MascaraCampo, 0, 0)
    Else
      txtExemplo.Text = VBLibrary.VB6Methods.Format6(MascaraCampo, cboMascaraCampo.List(ListImndex), 0, 0)
    End If

		LocdsMascaraCampo = cboMascaraCampo.List(ListImndex)


	End Sub
	''' <summary>
	''' Selects the list entry found for the typed mask, or appends the mask and selects it when the
	''' search returns a negative index. It then resets locKeyCode, refreshes the preview and clears
	''' the input box.
	''' </summary>
	Private Sub subProcuraMascara(ByVal pinMascaraCampo As Object)

		Dim intIndice As Integer
		Dim locMascaracombo As String


		locMascaracombo = pinMascaraCampo

		intIndice = SendMessage(cboMascaraCampo.hWnd, CB_FINDSTRING, 0, locMascaracombo)

		If intIndice >= 0 Then
			cboMascaraCampo.ListIndex = intIndice
		Else
			cboMascaraCampo.AddItem((locMascaracombo), -1)
			cboMascaraCampo.ListIndex = cboMascaraCampo.ListCount - 1
		End If


		locKeyCode = 0
		subColocaMascaraCampo()
		Me.txtMascaraCampo.Text = ""


	End Sub
	''' <summary>
	''' Mirrors the description into glbControl only while it holds a label.
	''' </summary>
	Private Sub txtdsCampo_Change() Handles txtdsCampo.Change
		Try

			If TypeOf glbControl Is VBLibrary.VB6Label Then
				glbControl = txtdsCampo.Text
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub txtdsCampo_Leave() Handles txtdsCampo.Leave
		Try

      Call supCampoPreenchido(Me.txtdsCampo)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' A blank literal goes through the required-field check. Otherwise the text is uppercased and
	''' the size box set to its trimmed length, e.g. " ab " gives size 2.
	''' </summary>
	Private Sub txtdsConteudoInformado_Leave() Handles txtdsConteudoInformado.Leave
		Try

			If Trim(txtdsConteudoInformado.Text) = "" Then
        If Not supCampoPreenchido(Me.txtdsConteudoInformado) Then Exit Sub
			End If

			Me.txtdsConteudoInformado.Text = UCase(txtdsConteudoInformado.Text)
			mskNrTamanhoCampo.Text = Len(Trim(txtdsConteudoInformado.Text))

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub txtMascaraCampo_Leave() Handles txtMascaraCampo.Leave
		Try

			' A blank entry leaves the combo's selection unchanged.
			If Trim(txtMascaraCampo.Text) = "" Then Exit Sub

			subProcuraMascara((txtMascaraCampo.Text))


		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

End Class
