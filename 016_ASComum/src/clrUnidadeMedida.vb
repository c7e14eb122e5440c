' Drives a form that loads, edits, saves and deletes unit-of-measure records, keeping the record
' in a clsUnidadeMedida instance shared by every handler. Form_Load fills cboTipoDeslocamentoTCE
' and uses the prefecture's state and the running system to decide whether the TCE acronym field
' is shown. It then calls sbbButtonBar_Limpa, which creates a fresh instance and resets the
' controls. Leaving the code field loads a record; leaving each edit field validates it and copies
' it into the instance. Grava and Exclui wrap the instance's save or delete, plus a log entry, in
' one transaction and then clear the form.
Option Explicit On
Imports SULibrary
Imports SUControls
Imports VisualBasic6_Support
Imports VBLibrary.VBRUN

Public Class clrUnidadeMedida
	Inherits SUControlador

	Public WithEvents mskcdUnidadeMedida As ISUMask
	Public WithEvents mskSGUnidadeMedidaTCE As ISUMask
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents txtdsUnidadeMedida As ISUMask
	Public WithEvents txtsgUnidadeMedida As ISUMask
	Public WithEvents lblTipoDeslocamentoTCE As ISULabel
	Public WithEvents cboTipoDeslocamentoTCE As ISUComboBox
	''' <summary>
	''' Recreated by each sbbButtonBar_Limpa call, including the one Form_Load makes; the handlers
	''' use it without checking for Nothing.
	''' </summary>
	Private clsUnidade As clsUnidadeMedida
	''' <summary>
	''' True only during Form_Load, so that its call to sbbButtonBar_Limpa does not move focus to
	''' the code field.
	''' </summary>
	Private LocPrimeiraVez As Boolean

	''' <summary>
	''' Opens the table lookup; a non-empty glbItemSelect afterwards goes into the code field, and a
	''' TAB is sent so that mskcdUnidadeMedida_Leave loads that record.
	''' </summary>
	Public Sub mskcdUnidadeMedida_ButtonClick()
		Try
			clsUnidade.ConsultaTabela()

			supVoltaCampo(mskcdUnidadeMedida)
			If glbItemSelect <> "" Then
				mskcdUnidadeMedida.Text = glbItemSelect

				'-----Faz com que o "Botao" seja pressionado----------
				SendKeys("{TAB}", False)
			End If
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	''' <summary>
	''' A VB string compared with Nothing is compared with an empty string, so an empty lookup
	''' result also leaves the field unchanged.
	''' </summary>
	Public Sub mskSGUnidadeMedidaTCE_ButtonClick()
		Dim vSigla As String = funConsultaUnidadeMedidaTCE(glbPrefeitura.sgUF,
		                                                   glbPrefeitura.cdPais,
		                                                   glbPrefeitura.cdUF)

		If vSigla <> Nothing Then mskSGUnidadeMedidaTCE.Text = vSigla
	End Sub

	''' <summary>
	''' A filled, valid acronym whose description comes back empty is rejected and focus returns to
	''' it. Otherwise its key, looked up with the text as typed, goes into clsUnidade before the
	''' text is upper-cased.
	''' </summary>
	Public Sub mskSGUnidadeMedidaTCE_Leave()
		If supValidaCampo(mskSGUnidadeMedidaTCE) AndAlso supCampoPreenchido(mskSGUnidadeMedidaTCE) Then
			mskSGUnidadeMedidaTCE.Description = funRetornaDescricaoUnidadeMedidaTCE(mskSGUnidadeMedidaTCE.Text, glbPrefeitura.cdPais, glbPrefeitura.cdUF)

			If mskSGUnidadeMedidaTCE.Description = "" Then
				supVoltaCampo(mskSGUnidadeMedidaTCE)
			Else
				clsUnidade.FK_Unidade_Medida_TCE = funRetornaPKIDSGUnidadeMedidaTCE(mskSGUnidadeMedidaTCE.Text)
				mskSGUnidadeMedidaTCE.Text = UCase(mskSGUnidadeMedidaTCE.Text)
			End If
		End If
	End Sub

	''' <summary>
	''' Checks run in this order: permission, dependent records, user confirmation, menu
	''' authorization. The transaction starts only after all of them pass, so the early exits need
	''' no rollback. Finally runs on every exit, including each Exit Sub, so the pointer is reset
	''' and the form cleared whether the delete succeeded, was refused or failed.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Dim strErro As String = ""

		'-----DEFINE ROTINA DE EXCLUSAO DE UNIDADEMEDIDA----------
		Try
			'--- VERIFICA PERMISSAO DE EXCLUSAO -----------
			If supPermiteExclusao(Me.Form, False, True) = False Then
				Exit Sub
			End If

			'-----Verifica dependencia---------------------------
			If clsUnidade.VerificaIntegridade(True, False) = False Then
				supVoltaCampo(txtdsUnidadeMedida)
				Exit Sub
			End If
			If supConfirmaExclusao() = False Then
				supVoltaCampo(txtdsUnidadeMedida)
				Exit Sub
			End If
			If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
				Exit Sub
			End If
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			supBeginTrans()

			' A False return rolls back and exits with no message; strErro is shown only if an
			' exception later reaches the Catch.
			If clsUnidade.Exclui(strErro) = False Then
				supRollback()
				Exit Sub
			End If
			Dim LocLogUnidadeMedida As String

			LocLogUnidadeMedida = "EXC - UnidadeMedida - cdUnidadeMedida = " & mskcdUnidadeMedida.Text
			LocLogUnidadeMedida = LocLogUnidadeMedida & "; Nome:" & txtdsUnidadeMedida.Text
			LocLogUnidadeMedida = LocLogUnidadeMedida & "; Abreviatura:" & txtsgUnidadeMedida.Text
			LocLogUnidadeMedida = LocLogUnidadeMedida & "; TCE_sigla :" & mskSGUnidadeMedidaTCE.Text

			' The log write shares the transaction, so a failed log also undoes the delete.
			If supLogAtualizacao(sbbButtonBar.Menu, LocLogUnidadeMedida) = False Then
				supRollback()
				Exit Sub
			End If

			supCommitTrans()

		Catch ex As Exception
			If glbInTransacao = True Then supRollback()
			If strErro <> "" Then
				supSMsgBox(strErro, 16)
			Else
				supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
			End If
		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault

			supLimpaForm(Me.Form)
		End Try
	End Sub

	''' <summary>
	''' Same shape as sbbButtonBar_Exclui but without a Finally. An exit for missing permission or
	''' an empty required field leaves the form filled; only success, or an exception with text in
	''' strErro, clears it.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim strErro As String = ""

		Try
			'--- VERIFICA PERMISSAO DE GRAVACAO -----------
			If supPermiteGravacao(Me.Form, False, True) = False Then
				Exit Sub
			End If

			If supCampoPreenchido(txtdsUnidadeMedida) = False Then
				Exit Sub
			End If
			If supCampoPreenchido(txtsgUnidadeMedida) = False Then
				Exit Sub
			End If

			If mskSGUnidadeMedidaTCE.Visible = True Then
				If supCampoPreenchido(mskSGUnidadeMedidaTCE) = False Then Exit Sub
			End If


			Screen6.MousePointer = MousePointerConstants.vbHourglass

			supBeginTrans()

			If clsUnidade.Grava(strErro) = False Then
				supRollback()
				Exit Sub
			Else
				' An empty code field marks an insert: the log starts with Inc and uses the code
				' clsUnidade holds after Grava, and after the commit the user is told that code. A
				' loaded record logs Alt.
				Dim LocLogUnidadeMedida As String

				'---Pega o texto de log de inclusão----
				'---Vai chamar a classe de log
				LocLogUnidadeMedida = If(mskcdUnidadeMedida.Text <> "", "Alt ", "Inc ") & "UnidadeMedida - cdUnidadeMedida = " & CStr(clsUnidade.cdUnidadeMedida)
				LocLogUnidadeMedida = LocLogUnidadeMedida & "; Nome:" & txtdsUnidadeMedida.Text
				LocLogUnidadeMedida = LocLogUnidadeMedida & "; Abreviatura:" & txtsgUnidadeMedida.Text
				LocLogUnidadeMedida = LocLogUnidadeMedida & "; TCE_sigla:" & mskSGUnidadeMedidaTCE.Text

				If supLogAtualizacao(sbbButtonBar.Menu, LocLogUnidadeMedida) = False Then
					supRollback()
					Exit Sub
				End If

				supCommitTrans()

				If mskcdUnidadeMedida.Text = "" Then
					supSMsgBox("Unidade de Medida cadastrada sob o código " & CStr(clsUnidade.cdUnidadeMedida) & ".", 64)
				End If
			End If

			supLimpaForm(Me.Form)
		Catch ex As Exception
			' With error text in strErro, the message uses a different style value and the form is
			' cleared; any other exception leaves the form as it was.
			If glbInTransacao = True Then supRollback()
			If strErro <> "" Then
				supSMsgBox(strErro, 48)
				Screen6.MousePointer = MousePointerConstants.vbDefault
				supLimpaForm(Me.Form)
			Else
				supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
			End If
		End Try
	End Sub

	Public Sub sbbButtonBar_Limpa()
		Try
			clsUnidade = Nothing

			clsUnidade = New clsUnidadeMedida

			clsUnidade.Sistema = glbSistema

			sbbButtonBar.Buttons.Item("Grava").Enabled = False
			sbbButtonBar.Buttons.Item("Exclui").Enabled = False

			mskcdUnidadeMedida.Enabled = True

			lblTipoDeslocamentoTCE.Visible = False
			cboTipoDeslocamentoTCE.Visible = False

			' Shown only in MG outside PP, and then only for AF itself, an AF integration, or a CM
			' integration that is itself integrated with AF.
			If glbPrefeitura.UF = enuUF.MG AndAlso glbSistema.Sistema <> enuSistemas.PP Then

				If glbSistema.Sistema = enuSistemas.AF Or glbSistema.IntegracaoAF.Integrado Then
					cboTipoDeslocamentoTCE.Visible = True
					lblTipoDeslocamentoTCE.Visible = True
				ElseIf (glbSistema.IntegracaoCM.Integrado AndAlso glbSistema.IntegracaoCM.IntegracaoAF.Integrado) Then
					cboTipoDeslocamentoTCE.Visible = True
					lblTipoDeslocamentoTCE.Visible = True
				End If

			End If

			mskcdUnidadeMedida.Clear()
			txtdsUnidadeMedida.Clear()
			txtsgUnidadeMedida.Clear()
			mskSGUnidadeMedidaTCE.Clear()
			' Index 0 is the blank entry Form_Load adds first with ItemData 0, so this needs the
			' combo to be filled before the call.
			cboTipoDeslocamentoTCE.ListIndex = 0

			If LocPrimeiraVez = False Then
				supVoltaCampo(mskcdUnidadeMedida)
			End If

			LocPrimeiraVez = False

			Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	''' <summary>
	''' The combo items and the TCE field's visibility are set before the closing sbbButtonBar_Limpa
	''' call. Grava and mskcdUnidadeMedida_Leave later read that visibility to decide whether the
	''' acronym is required and loaded.
	''' </summary>
	Public Sub Form_Load()
		Try
			LocPrimeiraVez = True
			supTornaLabelTransparente(Me.Form)
			supAtribuiPermissaoBotoes(Me.Form)
			supCentralizaForm(Me.Form)

			' Each ItemData is the code kept in cdTipoDeslocamentoTCE: choosing 02 - Horas at
			' index 2 stores 2, and the blank entry stands for 0.
			cboTipoDeslocamentoTCE.AddItem("", -1)
			cboTipoDeslocamentoTCE.ItemData(cboTipoDeslocamentoTCE.NewIndex) = 0
			cboTipoDeslocamentoTCE.AddItem("01 - Quilômetros", -1)
			cboTipoDeslocamentoTCE.ItemData(cboTipoDeslocamentoTCE.NewIndex) = 1
			cboTipoDeslocamentoTCE.AddItem("02 - Horas", -1)
			cboTipoDeslocamentoTCE.ItemData(cboTipoDeslocamentoTCE.NewIndex) = 2
			cboTipoDeslocamentoTCE.AddItem("03 - Milhas", -1)
			cboTipoDeslocamentoTCE.ItemData(cboTipoDeslocamentoTCE.NewIndex) = 3

			' Hidden unless a case below shows it: ES with PP; RS with LC, with CM integrated with
			' LC, or with AF whose CM integration is integrated with LC; RJ with LC.
			mskSGUnidadeMedidaTCE.Visible = False
			If glbPrefeitura.UF = enuUF.RS OrElse
			   glbPrefeitura.UF = enuUF.RJ OrElse
			   glbPrefeitura.UF = enuUF.ES Then

				mskSGUnidadeMedidaTCE.Caption = "Unidade de Medida - TCE/" & glbPrefeitura.sgUF


				Select Case glbPrefeitura.UF
					Case enuUF.ES
						If glbSistema.Sistema = enuSistemas.PP Then
							mskSGUnidadeMedidaTCE.Visible = True
						End If
					Case enuUF.RS
						Select Case glbSistema.Sistema
							Case enuSistemas.AF
								If (glbSistema.IntegracaoCM.Integrado And glbSistema.IntegracaoCM.IntegracaoLC.Integrado) Then
									mskSGUnidadeMedidaTCE.Visible = True
								End If
							Case enuSistemas.CM
								If glbSistema.IntegracaoLC.Integrado Then
									mskSGUnidadeMedidaTCE.Visible = True
								End If
							Case enuSistemas.LC
								mskSGUnidadeMedidaTCE.Visible = True
						End Select
					Case enuUF.RJ
						Select Case glbSistema.Sistema
							Case enuSistemas.LC
								mskSGUnidadeMedidaTCE.Visible = True
						End Select
				End Select

			End If

			sbbButtonBar_Limpa()
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	Public Sub Form_Unload(ByRef Cancel As Short)
		clsUnidade = Nothing
	End Sub

	''' <summary>
	''' On a successful InicializaContainer, the code field stays disabled until the next
	''' sbbButtonBar_Limpa and Grava follows the save permission; on failure, focus returns to the
	''' code field.
	''' </summary>
	Public Sub mskcdUnidadeMedida_Leave()
		Try
			If supValidaCampo(mskcdUnidadeMedida) = False Then
				Exit Sub
			End If

			' Val keeps the leading number, so 12abc gives 12 and empty text gives 0; a value
			' above 32767 makes CShort throw, which the Catch reports.
			If clsUnidade.InicializaContainer(CShort(Val(mskcdUnidadeMedida.Text)), True) Then
				mskcdUnidadeMedida.Enabled = False

				sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
				If clsUnidade.cdUnidadeMedida > 0 Then
					sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
					txtdsUnidadeMedida.Text = clsUnidade.dsUnidadeMedida
					txtsgUnidadeMedida.Text = clsUnidade.sgUnidadeMedida
					If Not funTrataOpcaoComboBox(cboTipoDeslocamentoTCE, clsUnidade.cdTipoDeslocamentoTCE) Then
						cboTipoDeslocamentoTCE.ListIndex = 0
					End If
					If mskSGUnidadeMedidaTCE.Visible Then
						mskSGUnidadeMedidaTCE.Text = funRetornaSGUnidadeMedidaTCE(clsUnidade.FK_Unidade_Medida_TCE)

						If (mskSGUnidadeMedidaTCE.Text <> Nothing) Then
							mskSGUnidadeMedidaTCE.Description = funRetornaDescricaoUnidadeMedidaTCE(mskSGUnidadeMedidaTCE.Text, glbPrefeitura.cdPais, glbPrefeitura.cdUF)
						End If

					End If
				End If
			Else
				supVoltaCampo(mskcdUnidadeMedida)
			End If

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	''' <summary>
	''' Only a valid, filled description is copied into clsUnidade, so an empty one leaves the
	''' previous value there. When an integrity check is required and fails, the text reverts to the
	''' stored value.
	''' </summary>
	Public Sub txtdsUnidadeMedida_Leave()

		If supValidaCampo(txtdsUnidadeMedida) Then
			If supCampoPreenchido(txtdsUnidadeMedida) Then

				If PrecisaVerificarIntegridadeSaidaCampo(clsUnidade.dsUnidadeMedida, txtdsUnidadeMedida.Text) Then
					If clsUnidade.VerificaIntegridade(True, True) = False Then
						txtdsUnidadeMedida.Text = clsUnidade.dsUnidadeMedida
						Exit Sub
					End If
				End If

				clsUnidade.dsUnidadeMedida = txtdsUnidadeMedida.Text

			End If
		End If
	End Sub

	''' <summary>
	''' True only in MG, with text in the code field and a changed value; for example, stored Litro
	''' and typed Litros gives True, while identical text or an empty code field gives False.
	''' </summary>
	Private Function PrecisaVerificarIntegridadeSaidaCampo(valorClasse As String, valorCampo As String) As Boolean
		Return (glbPrefeitura.UF = enuUF.MG AndAlso
		        Not String.IsNullOrEmpty(mskcdUnidadeMedida.Text) AndAlso
		        valorClasse <> valorCampo)
	End Function

	Public Sub txtsgUnidadeMedida_Leave()
		Try
			If supValidaCampo(txtsgUnidadeMedida) = False Then
				Exit Sub
			End If
			If supCampoPreenchido(txtsgUnidadeMedida) = False Then
				Exit Sub
			End If
			If clsUnidade.funValidaSigla(txtsgUnidadeMedida.Text, True) = False Then
				supVoltaCampo(txtsgUnidadeMedida)
				Exit Sub
			End If

			If PrecisaVerificarIntegridadeSaidaCampo(clsUnidade.sgUnidadeMedida, txtsgUnidadeMedida.Text) Then
				If clsUnidade.VerificaIntegridade(True, True) = False Then
					txtsgUnidadeMedida.Text = clsUnidade.sgUnidadeMedida
					Exit Sub
				End If
			End If

			clsUnidade.sgUnidadeMedida = txtsgUnidadeMedida.Text

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	''' <summary>
	''' ListIndex -1 means nothing is selected and leaves cdTipoDeslocamentoTCE unchanged; index 3,
	''' 03 - Milhas, stores 3.
	''' </summary>
	Public Sub cboTipoDeslocamentoTCE_Leave()
		If cboTipoDeslocamentoTCE.ListIndex <> -1 Then
			clsUnidade.cdTipoDeslocamentoTCE = CShort(cboTipoDeslocamentoTCE.ItemData(cboTipoDeslocamentoTCE.ListIndex))
		End If
	End Sub

	''' <summary>
	''' For a positive code, selects the first item whose ItemData matches and returns True; with no
	''' match it returns False and leaves the selection alone. For 0 or less it returns True only
	''' when nothing is selected, so after sbbButtonBar_Limpa has selected index 0 the caller resets
	''' index 0 again.
	''' </summary>
	Private Function funTrataOpcaoComboBox(ByVal parCombo As ISUComboBox, ByVal parCodigo As Short) As Boolean
		Dim LocCodigo As Short

		Try
			If parCodigo > 0 Then   'Posiciona para item já salvo.

				funTrataOpcaoComboBox = False

				For LocCodigo = 0 To CShort(parCombo.ListCount - 1)
					If parCombo.ItemData(LocCodigo) = parCodigo Then
						parCombo.ListIndex = LocCodigo
						funTrataOpcaoComboBox = True
						Exit For
					End If
				Next LocCodigo
			Else
				If parCombo.ListIndex < 0 Then
					funTrataOpcaoComboBox = True
				Else
					funTrataOpcaoComboBox = False
				End If
			End If

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Function

	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)

	End Sub
End Class
