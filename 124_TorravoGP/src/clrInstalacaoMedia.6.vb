' Maintains the averaging parameters stored per pair of average type and pay item, kept in table
' TipoMediaIncidencia. The form title acts as the mode flag. Form_Load sets it to read-only
' "(Consulta)" or to the editable title. Leitura and Form_Unload compare against that exact text,
' so renaming the title breaks both. Leitura loads one row into the controls, and Limpa_form
' returns them to defaults. Both combos are filled with numeric ItemData codes, and
' LocalizaItemData maps stored codes back to list positions.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.UtilesBD
Imports SULibrary.UtilesGUI
Imports SULibrary.Validador
Imports SUControls.Validador
Imports SULibrary.UtilesSql
Imports System.Windows.Forms.MessageBoxIcon
Imports LayoutsESocial
Imports SULibrary
Imports SUControls
Imports GARMETIX.GP.Utils.aplCriptografia
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Partial Public Class clrInstalacaoMedia
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Picks read-only or edit mode, fills the combos, clears the form, then reopens data. Any
	''' runtime error jumps to the shared handler.
	''' </summary>
	Sub Form_Load()
		On Error GoTo ErrorHandler

		modGPLIB.ajustaPropriedadesPadrao(Me.Form)

		' Zero from SegurancaVerbaCreate grants write access. A non-empty reply from
		' Verifica_Seguranca_Calculo still forces read-only mode, so nothing is saved while a
		' calculation is pending.
		If modGPLIB.SegurancaVerbaCreate = 0 Then 'Se tem ACESSO para Gravar e ReGravar os dados
			If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
				Me.Form.Text = "Verbas de Média (Consulta)"
				Me.sbbButtonBar.Buttons("Grava").Enabled = False
				Me.sbbButtonBar.Buttons("Exclui").Enabled = False
				If supAmbienteDesktop Then
					mskcdTipoMedia.ForeColor = Color.Blue
					' The highlight colour is applied only on desktop, where the masked box is
					' rendered directly.
					mskcdTipoMedia.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
				End If
				Call supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido", vbExclamation)
			Else
				Me.Form.Text = "Verbas de Média"
			End If
		Else
			Me.Form.Text = "Verbas de Média (Consulta)"
			Me.sbbButtonBar.Buttons("Grava").Enabled = False
			Me.sbbButtonBar.Buttons("Exclui").Enabled = False
			If supAmbienteDesktop Then
				mskcdTipoMedia.ForeColor = Color.Blue
				mskcdTipoMedia.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
			End If
		End If

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		' ItemData holds the stored code (1 to 6 here), independent of list order, so Leitura can
		' select an entry from the database value.
		cboinMesInicioPeriodo.AddItem("1 - Mês Cálculo")
		cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.NewIndex) = 1
		cboinMesInicioPeriodo.AddItem("2 - Mês Último Cálculo Fechado")
		cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.NewIndex) = 2
		cboinMesInicioPeriodo.AddItem("3 - Mês Início do Afastamento")
		cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.NewIndex) = 3
		cboinMesInicioPeriodo.AddItem("4 - Mês Fim Período Férias")
		cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.NewIndex) = 4
		cboinMesInicioPeriodo.AddItem("5 - Mês Início Faixa Tempo")
		cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.NewIndex) = 5
		cboinMesInicioPeriodo.AddItem("6 - Mês Fim Período Férias (-1)")
		cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.NewIndex) = 6

		' Codes 1 to 5 are stored in inRefBaseMedia and matched the same way.
		cboinRefBaseMedia.AddItem("1 - Valor Integral")
		cboinRefBaseMedia.ItemData(cboinRefBaseMedia.NewIndex) = 1
		cboinRefBaseMedia.AddItem("2 - Valor Mensal")
		cboinRefBaseMedia.ItemData(cboinRefBaseMedia.NewIndex) = 2
		cboinRefBaseMedia.AddItem("3 - Horas Integral conforme Salário Hora")
		cboinRefBaseMedia.ItemData(cboinRefBaseMedia.NewIndex) = 3
		cboinRefBaseMedia.AddItem("4 - Horas Mensal conforme Salário Hora")
		cboinRefBaseMedia.ItemData(cboinRefBaseMedia.NewIndex) = 4
		cboinRefBaseMedia.AddItem("5 - Código do Indicador Econômico para Média de Movimento")
		cboinRefBaseMedia.ItemData(cboinRefBaseMedia.NewIndex) = 5

		' Clearing runs after the combos are filled, because it sets their ListIndex to -1.
		Call Limpa_form()
		Call ReabreArquivo()

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		modeSocial.eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)
		Exit Sub

ErrorHandler:
		Call supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' On Error Resume Next lets the lock release below still run if closing the recordset fails.
	''' </summary>
	Sub Form_Unload(ByRef Cancel As Short)
		' **** Fechamento dos Recordsets ****
		On Error Resume Next

		snpTipoMediaIncidencia.Close()

		' SegurancaVerbaDrop pairs with the create done in write mode, so it is skipped when the
		' title carries "(Consulta)".
		If InStr(Me.Form.Text, "(Consulta)") = 0 Then
			Call modGPLIB.SegurancaVerbaDrop()
		End If
	End Sub

	''' <summary>
	''' PValue is a Short assigned straight to Enabled, so 0 disables and any nonzero value enables.
	''' The panel's visibility follows the checkbox value, not PValue.
	''' </summary>
	Private Sub HabilitaCampo(ByVal PValue As Short)
		chkinMesesOcorrido.Enabled = PValue
		chkinMaiorBase.Enabled = PValue
		optTodosMeses.Enabled = PValue
		Label7.Enabled = PValue

		msknrMaiorBase.Enabled = PValue
		panMaiorBase.Visible = chkinMaiorBase.Value
	End Sub

	''' <summary>
	''' Closes the previous recordset and reads the row for the current type and pay item, then
	''' copies its columns into the controls.
	''' </summary>
	Private Sub Leitura()
		snpTipoMediaIncidencia.Close()

		' **** Parametros da Verba ****
		glbSQL = "Select * from TipoMediaIncidencia where cdTipoMedia = " & Val(mskcdTipoMedia.Text) & " and cdVerba = " & Val(mskcdVerba.Text)

		' If the recordset cannot be created, the controls are left untouched.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma, snpTipoMediaIncidencia) Then
			Exit Sub
		End If

		If Me.Form.Text = "Verbas de Média (Consulta)" Then
			Me.sbbButtonBar.Buttons("Grava").Enabled = False
			Me.sbbButtonBar.Buttons("Exclui").Enabled = False
		Else
			Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
		End If

		' The key fields and pay-item navigation are locked once a row is loaded, so the key
		' cannot change while it is being edited. mskCdVerba_Enter turns the navigation back on.
		mskcdTipoMedia.Enabled = False
		mskcdVerba.Enabled = False
		lbldsVerba.Enabled = mskcdVerba.Enabled
		cmdConsultaVerba.Enabled = False
		cmdProximoVerba.Enabled = False
		cmdVerbaAnterior.Enabled = False
		cmdPrimeiroVerba.Enabled = False
		cmdUltimoVerba.Enabled = False

		optTodosMeses.Value = True

		' With no matching row, only the locks and the Grava state apply, and the form stays at
		' its cleared defaults for a new record. Exclui is enabled only further down, when a row
		' exists.
		If snpTipoMediaIncidencia.EOF = False Then
			' LocalizaItemData returns -1 for an unknown code, which leaves the combo with no
			' selection.
			cboinMesInicioPeriodo.ListIndex = LocalizaItemData(cboinMesInicioPeriodo, snpTipoMediaIncidencia("inMesInicioPeriodo").Value)
			msknrMesesPeriodo.Text = snpTipoMediaIncidencia("NrMesesPeriodo").Value
			cboinRefBaseMedia.ListIndex = LocalizaItemData(cboinRefBaseMedia, snpTipoMediaIncidencia("inRefBaseMedia").Value)
			chkinAnoCalculo.Value = If(snpTipoMediaIncidencia("inAnoCalculo").Value = "S", 1, 0)

			chkinMesesOcorrido.Value = (snpTipoMediaIncidencia("inMesesOcorrido").Value = "S")
			chkinMaiorBase.Value = If(snpTipoMediaIncidencia("inMaiorBase").Value = "S", 1, 0)
			panMaiorBase.Visible = chkinMaiorBase.Value
			msknrMaiorBase.Text = snpTipoMediaIncidencia("nrMaiorBase").Value

			' The flag picks the correction option. N turns correction off and disables its
			' options. S selects optIe, U selects optValor, and V selects optValorMesCalculo. Any
			' other value ticks correction and sets chkinConsideraMovtoContr from
			' inConsideraMovtoContr, leaving the option buttons as they were.
			If snpTipoMediaIncidencia("inCorrecao").Value = "N" Then
				chkinCorrecao.Value = 0
				optIe.Enabled = 0
				optValor.Enabled = 0
				optValorMesCalculo.Enabled = 0
				optIe.Value = 0
				optValor.Value = 0
				optValorMesCalculo.Value = 0
				optHistoricoCargo.Value = 0
				optHistoricoCargo.Enabled = 0
				chkinConsideraMovtoContr.Enabled = 0
			ElseIf snpTipoMediaIncidencia("inCorrecao").Value = "S" Then
				chkinCorrecao.Value = 1
				optIe.Enabled = 1
				optValor.Enabled = 1
				optValorMesCalculo.Enabled = 1
				optHistoricoCargo.Value = 1
				optIe.Value = 1
			ElseIf snpTipoMediaIncidencia("inCorrecao").Value = "U" Then
				chkinCorrecao.Value = 1
				optIe.Enabled = 1
				optValor.Enabled = 1
				optValorMesCalculo.Enabled = 1
				optHistoricoCargo.Value = 1
				optValor.Value = 1
			ElseIf snpTipoMediaIncidencia("inCorrecao").Value = "V" Then
				chkinCorrecao.Value = 1
				optIe.Enabled = 1
				optValor.Enabled = 1
				optValorMesCalculo.Enabled = 1
				optHistoricoCargo.Value = 1
				optValorMesCalculo.Value = 1
			Else
				chkinCorrecao.Value = 1
				If CBool(snpTipoMediaIncidencia("inConsideraMovtoContr").Value) Then
					chkinConsideraMovtoContr.Value = 1
				End If
			End If

			chkinBaseIntegralMes1.Value = If(snpTipoMediaIncidencia("inBaseIntegralMes").Value = "I", 1, 0)
			chkinBaseIntegralMes2.Value = If(snpTipoMediaIncidencia("inBaseIntegralMes").Value = "S", 1, 0)
			chkIgnoraMediaVerba.Value = If(snpTipoMediaIncidencia("inIgnoraMediaVerba").Value = "S", 1, 0)
			chkinMediaMesFerias.Value = If(snpTipoMediaIncidencia("inMediaMesFerias").Value = "S", 1, 0)
			chkinConsiderarDiasLancados.Value = If(snpTipoMediaIncidencia("inConsiderarDiasLancados").Value = "S", 1, 0)
			chkinMaiorValor.Value = If(snpTipoMediaIncidencia("inMaiorValor").Value = "S", 1, 0)
			mskcdIndicadorEconomico.Text = snpTipoMediaIncidencia("cdIndicadorEconomico").Value
			msknrOcorrencias.Text = snpTipoMediaIncidencia("nrOcorrencias").Value

			' **** Nulo Retificação def"V"
			chkinRetificacao.Value = If(modComum.TrataNulo(snpTipoMediaIncidencia("inRetificacao").Value, "V") = -1, 1, 0)
			' A null column is replaced by "V" through TrataNulo before the comparison with -1.
			' Only -1 ticks the box.
			chkConsiderarAfastMat.Value = If(modComum.TrataNulo(snpTipoMediaIncidencia("inMediaMesAfastamento").Value, "V") = -1, 1, 0)

			chkDSRFerias.Value = If(modComum.TrataNulo(snpTipoMediaIncidencia("inMediaDSR").Value, "V") = -1, 1, 0)

			chkinMesesTrabSemAfast.Value = If(snpTipoMediaIncidencia("inMesesTrabSemAfast").Value = -1, 1, 0)
			chkConsMedSalHor.Value = If(snpTipoMediaIncidencia("inConsMedSalHor").Value = -1, 1, 0)
			' The base pay item and its description are filled only when the column is not null.
			If Not IsNull(snpTipoMediaIncidencia("cdVerbaBase").Value) Then
				mskcdVerbaBase.Text = snpTipoMediaIncidencia("cdVerbaBase").Value
				mskcdVerbaBase.Description = Procuraverba(snpTipoMediaIncidencia("cdVerbaBase").Value, "A")
			End If

			' **** 37771 fev 2004 - 24/03/2008 ****
			If Val(mskcdVerbaBase.Text) <> 0 Then
				' The rectification checkbox is shown only when a nonzero base pay item is
				' present.
				chkinRetificacao.Visible = True
			End If

			If Me.Form.Text = "Verbas de Média (Consulta)" Then
				Me.sbbButtonBar.Buttons("Grava").Enabled = False
				Me.sbbButtonBar.Buttons("Exclui").Enabled = False
			Else
				Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
				Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
			End If

			chkinConsideraHorasMesFerias.Value = If(snpTipoMediaIncidencia("inConsideraHorasMesFerias").Value = -1, 1, 0)
			chkinDesprezaMesFerias.Value = If(snpTipoMediaIncidencia("inDesprezaMesFerias").Value = -1, 1, 0)

			' Any divisor above zero ticks chkConsideraDivisor. For example, 30 ticks it, while 0
			' or empty text leaves it as cleared.
			mskNumeroDivisor.Text = snpTipoMediaIncidencia("nrDivisorMedia").Value
			If Val(mskNumeroDivisor.Text) > 0 Then
				chkConsideraDivisor.Value = 1
			End If

		End If

		modeSocial.eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)
	End Sub

	''' <summary>
	''' Returns every control to its new-record default and unlocks the key fields.
	''' </summary>
	Private Sub Limpa_form()
		Try

			' The type is cleared only when the pay-item field is already empty. A first clear
			' with a pay item typed keeps the type for entering the next pay item, and a second
			' clear resets both.
			If mskcdVerba.Text = "" Then
				mskcdTipoMedia.Clear()
			End If
			mskcdVerba.Clear()
			lbldsVerba.Caption = ""
			cboinMesInicioPeriodo.ListIndex = -1
			msknrMesesPeriodo.Clear()
			mskcdIndicadorEconomico.Clear()
			cboinRefBaseMedia.ListIndex = -1

			chkinAnoCalculo.Value = 0
			chkinCorrecao.Value = 0

			chkinBaseIntegralMes1.Value = 0
			chkinBaseIntegralMes2.Value = 0
			chkIgnoraMediaVerba.Enabled = True
			chkIgnoraMediaVerba.Value = 0
			chkinMediaMesFerias.Value = 0
			chkinConsiderarDiasLancados.Value = 0
			chkinMaiorValor.Value = 0

			optTodosMeses.Value = True
			panMaiorBase.Visible = False
			' HabilitaCampo(True) re-enables the maximum-base group. It runs after panMaiorBase is
			' hidden, and since the panel then follows chkinMaiorBase it stays hidden only if that
			' box is unticked.
			HabilitaCampo(True)

			msknrMaiorBase.Clear()
			mskcdVerbaBase.Clear()

			Me.sbbButtonBar.Buttons("Grava").Enabled = False
			Me.sbbButtonBar.Buttons("Exclui").Enabled = False

			mskcdTipoMedia.Enabled = True
			mskcdVerba.Enabled = True
			lbldsVerba.Enabled = mskcdVerba.Enabled
			cmdConsultaVerba.Enabled = True

			optIe.Enabled = False
			optValor.Enabled = False
			optValorMesCalculo.Enabled = False

			optIe.Value = 0
			optValor.Value = 0
			optValorMesCalculo.Value = 0
			optHistoricoCargo.Value = 0

			msknrOcorrencias.Text = "0"
			' Rectification defaults to ticked for a new record.
			chkinRetificacao.Value = 1
			chkConsiderarAfastMat.Value = 0

			' The DSR option starts with the generic label and disabled. Its wording and
			' enablement depend on the chosen type.
			chkDSRFerias.Text = "Considerar Verba para Média de DSR"
			chkDSRFerias.Enabled = False
			chkDSRFerias.Value = 0

			mskcdTipoMedia.Enabled = True

			cmdProximoVerba.Enabled = True
			cmdVerbaAnterior.Enabled = True
			cmdPrimeiroVerba.Enabled = True
			cmdUltimoVerba.Enabled = True
			chkinMesesTrabSemAfast.Value = False
			chkConsMedSalHor.Value = 0
			chkinConsideraHorasMesFerias.Value = 0

			mskNumeroDivisor.Clear()
			mskNumeroDivisor.Enabled = False


			chkConsideraDivisor.Value = 0
			chkinDesprezaMesFerias.Value = 0
			chkinDesprezaMesFerias.Enabled = True
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Linear search for the list position whose ItemData equals parItemData, or -1 when none
	''' matches.
	''' </summary>
	Private Function LocalizaItemData(ByVal parCombo As Object, ByVal parItemData As Object) As Short
		Dim ChaveCombo As Short
		Dim lacoCombo As Short

		ChaveCombo = parCombo.ListCount - 1

		For lacoCombo = 0 To ChaveCombo
			If parCombo.ItemData(lacoCombo) = parItemData Then
				Exit For
			End If
		Next

		' When no item matches, the For counter ends one past the last index, which equals
		' ListCount. With six items and code 7 the counter stops at 6 and -1 is returned. Code 3
		' matches at index 2. An empty list gives 0 = ListCount and also returns -1.
		If lacoCombo = parCombo.ListCount Then
			LocalizaItemData = -1
		Else
			LocalizaItemData = lacoCombo
		End If
	End Function
	' **** 20044 - Jan 2004 ****
	Private Function Loop_Verba_Pendente_Work() As Short
		' Walks locVerbaPendente from index 0 and handles each entry still marked "N". It returns
		' -1 on the first sequencing error and 0 once every index has been visited.
		Dim lacoVerbaPendente As Short
		Dim locOk As Short
		Dim Retorno_Seq As Short

		lacoVerbaPendente = 0
		locOk = -1
		Retorno_Seq = 0

		Do
			If locVerbaPendente(lacoVerbaPendente).InAlterouSequencia.Value = "N" Then
				' The entry is marked "S" before processing, so a later pass never handles it
				' again.
				locVerbaPendente(lacoVerbaPendente).InAlterouSequencia.Value = "S"

				Retorno_Seq = Sequencia_Verba_Pendente_Work(locVerbaPendente(lacoVerbaPendente).cdVerba)

				If supAmbienteDesktop Then
					pnlAviso.Caption = "Aguarde... Verificando Sequência de Cálculo (" & CStr(locVerbaPendente(lacoVerbaPendente).cdVerba) & ")"
				End If

				' -1 from Sequencia_Verba_Pendente_Work marks the entry "ERRO" and stops the whole
				' walk at once.
				If Retorno_Seq = -1 Then
					locVerbaPendente(lacoVerbaPendente).InAlterouSequencia.Value = "ERRO"
					Return -1
				End If

				' A nonzero result is forwarded with the entry's pay item and index to
				' Verba_Pendente_Work. Zero needs no further work.
				If Retorno_Seq <> 0 Then
					Call Verba_Pendente_Work(locVerbaPendente(lacoVerbaPendente).cdVerba, Retorno_Seq, lacoVerbaPendente)
				End If
			End If

			lacoVerbaPendente = lacoVerbaPendente + 1
			' UBound6 is re-read on every pass, so the walk uses the array's current upper bound.
			If lacoVerbaPendente > VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) Then
				locOk = 0
			End If
			If locOk = 0 Then Exit Do
		Loop While True

		Return 0
	End Function

	''' <summary>
	''' Zero or empty text is accepted without a lookup. Any other code must exist in
	''' IndicadorEconomico, otherwise focus returns to the field.
	''' </summary>
	Public Sub mskcdIndicadorEconomico_Leave()
		Try
			If Val(mskcdIndicadorEconomico.Text) = 0 Then Exit Sub
			If supValidaCampo(Me.mskcdIndicadorEconomico) = False Then Exit Sub
			If supCampoPreenchido(Me.mskcdIndicadorEconomico) = False Then Exit Sub

			' An empty description from BuscaDescricao is taken to mean the indicator is not
			' registered.
			glbParametro = BuscaDescricao("IndicadorEconomico", mskcdIndicadorEconomico.Text, "CdIndicador", "DsIndicador", "")
			If glbParametro = "" Then
				Call supSMsgBox("Indicador Econômico não Cadastrado", vbExclamation)
				Call supVoltaCampo(Me.mskcdIndicadorEconomico)
				Exit Sub
			End If
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub MskCdTipoMedia_Leave()
		Try
			If supValidaCampo(Me.mskcdTipoMedia) = False Then Exit Sub
			If supCampoPreenchido(Me.mskcdTipoMedia) = False Then Exit Sub

			locOk = 0

			' An empty description means the type is unknown, and focus goes back to the field. A
			' known type locks the field.
			mskcdTipoMedia.Description = BuscaTipoMedia(mskcdTipoMedia.Text)
			If mskcdTipoMedia.Description = "" Then
				Call supSMsgBox("Tipo de Média não cadastrado.", vbExclamation)
				Call supVoltaCampo(mskcdTipoMedia)
				Exit Sub
			Else
				mskcdTipoMedia.Enabled = False
			End If

			If locOk = 0 Then
				Call supSMsgBox("Falta instalar a Verba no Tipo de Média.", vbExclamation)
				Call supVoltaCampo(mskcdTipoMedia)
				Exit Sub
			End If

			' Types 1 and 2 get the vacation DSR label and type 3 the 13th-salary label. Types up
			' to 3 enable the checkbox, and higher types disable it and restore the generic label.
			Select Case mskcdTipoMedia.Text
				Case 1
					chkDSRFerias.Text = "Considerar Verba para Média de DSR de Férias (&J)"
				Case 2
					chkDSRFerias.Text = "Considerar Verba para Média de DSR de Férias (&J)"
				Case 3
					chkDSRFerias.Text = "Considerar Verba para Média de DSR de &13º Salário"
			End Select

			If Val(mskcdTipoMedia.Text) <= 3 Then
				chkDSRFerias.Enabled = True
			Else
				chkDSRFerias.Enabled = False
				chkDSRFerias.Text = "Considerar Verba para Média de DSR"
			End If

		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Re-enables the lookup and navigation buttons that Leitura disables after loading a row.
	''' </summary>
	Public Sub mskCdVerba_Enter()
		Try
			cmdConsultaVerba.Enabled = True
			cmdProximoVerba.Enabled = True
			cmdVerbaAnterior.Enabled = True
			cmdPrimeiroVerba.Enabled = True
			cmdUltimoVerba.Enabled = True
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
