' Checks a job position's vacancy budget and salary bands, keeps the in-memory list of movement
' rows in step with its grid, and runs the lookup-and-validate cycle for the position, contract
' situation, local and motive fields. LocMovimentoSeq and ArrayAnterior are paired arrays whose
' element 0 is a placeholder, so real rows run from 1 to UBound and the grid row count follows
' UBound. Each lookup button fills the shared glb* globals before calling supConsultaTabela and
' reads the pick back from glbItemSelect. The matching Leave handler turns the typed code into a
' description and sends focus back when none is found. Leaving the local field with a valid value
' discards every row and reruns the selection.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFuncao
	Inherits SULibrary.SUControlador

	''' <summary>
	''' The mask fields below each hold a code in Text and the looked-up name in Description, and
	''' the Leave handlers rely on that pairing.
	''' </summary>
	Public WithEvents mskCargo As SUControls.ISUMask
	Public WithEvents mskMotivoSal As SUControls.ISUMask
	Public WithEvents cboPagamento As SUControls.ISUComboBox
	Public WithEvents mskcdSit As SUControls.ISUMask
	Public WithEvents fraSelecao As SUControls.ISUFrame
	Public WithEvents fraGera As SUControls.ISUFrame
	Public WithEvents lblTipoPagto As SUControls.ISULabel
	Public WithEvents mskLocal As SUControls.ISUMask
	Public WithEvents chkGera As SUControls.ISUCheckBox

	''' <summary>
	''' Returns "0" when the check passes or is switched off, otherwise a message prefixed with the
	''' company's inControlaVagas value. For example, with the flag 1, 5 budgeted vacancies, 4
	''' occupied, 1 movement this month and 1 being added, 6 exceeds 5 and the result starts with
	''' "1Número de vagas excedido".
	''' </summary>
	Private Function ConsiteVagasOcupadasCargoGeral(pcdCargo As Short, pVagasAdicionadas As Integer) As String
		Dim VagasOrcadas As Integer
		Dim VagasOcupadas As Integer
		Dim inControlaVagas As Short

		' The vacancy check only runs when this company setting is nonzero.
		inControlaVagas = CShort(BuscaInformacaoTabela("GP", "Empresa", "", "inControlaVagas"))

		ConsiteVagasOcupadasCargoGeral = "0"

		If inControlaVagas Then

			VagasOrcadas = QuadroVagas.RetornaQuantidadeVagas(pcdCargo, glbDtRef, "<=")
			VagasOcupadas = QuadroVagas.RetornaQuantidadeVagasOcupadas(pcdCargo, glbDtRef, 0, 0)
			' Movements dated from glbDtRef to the last day of its month also count as occupied,
			' so positions already moved into this month use up the budget.
			VagasOcupadas = VagasOcupadas + QuadroVagas.RetornaQuantidadeMovimentoFuncao(pcdCargo, glbDtRef, VB6Methods.Format6(RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef)), "dd/mm/yyyy", 0, 0), "", 0, 0)
			' The rows the caller is about to add are counted before the comparison, so the check
			' fails before the budget is exceeded rather than after.
			VagasOcupadas = VagasOcupadas + pVagasAdicionadas

			If VagasOcupadas > VagasOrcadas Then
				ConsiteVagasOcupadasCargoGeral = inControlaVagas & "Número de vagas excedido para o cargo " & pcdCargo & vbCr & "Vagas Orçadas = " & VagasOrcadas & vbCr & "Vagas Ocupadas = " & VagasOcupadas & vbCr
			End If
		End If
	End Function

	''' <summary>
	''' Grows both arrays together and gives the new last element of each the same Guid, so a row
	''' and its previous-state copy stay matched even if their positions differ later.
	''' </summary>
	Private Sub IncluiNovaLinhaSeq()
		ReDim Preserve LocMovimentoSeq(VB6ArrayMethods.UBound6(LocMovimentoSeq, 1) + 1)
		ReDim Preserve ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1) + 1)

		Dim Uid As Guid
		Uid = System.Guid.NewGuid()
		LocMovimentoSeq(VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)).Uid = Uid
		ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).Uid = Uid

		' The grid shows UBound rows because element 0 is never displayed. After a reset to (0)
		' and one call, UBound is 1 and the grid has one row.
		trgMovimentoSeleciona.Rows = VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)
		trgMovimentoSeleciona.Refresh(0)
	End Sub

	''' <summary>
	''' Hides the selection controls and defaults the payment-type combo to its first entry,
	''' "Mensalista".
	''' </summary>
	Private Sub inicializacaoSeleciona()
		sbbButtonBar.Buttons("Seleciona").Enabled = False
		mskcdSit.Visible = False
		mskCargo.Visible = False
		fraSelecao.Visible = False
		' The four entries are appended on every call, so the combo's indexes 0 to 3 map to these
		' types in this order.
		cboPagamento.AddItem("Mensalista", -1)
		cboPagamento.AddItem("Diarista", -1)
		cboPagamento.AddItem("Horista", -1)
		cboPagamento.AddItem("Tarefeiro", -1)

		fraGera.Visible = False
		cboPagamento.ListIndex = 0
		cboPagamento.Visible = False
		lblTipoPagto.Visible = False
		trgMovimentoSeleciona.Visible = False
		dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
		' The period end is the day before the same day of the next month. A reference on day 1 of
		' a month gives the last day of that month.
		dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
		mskMotivoSal.Visible = False
		mskLocal.Visible = False
	End Sub

	''' <summary>
	''' Returns False if any row's position and salary structure (campo7, campo16) match no salary
	''' band. With only the placeholder row, the loop does not run and the result stays True.
	''' </summary>
	Public Function ValidaFaixa() As Boolean
		ValidaFaixa = True
		For locContador = 1 To UBound(LocMovimentoSeq)
			glbSQL = "Select distinct SalarioFaixa.cdGrupoFaixaSalarial, SalarioFaixa.nrSequenciaFaixa, SalarioFaixa.cdFaixaSalarial, "
			glbSQL = glbSQL & " SalarioFaixa.dsFaixaSalarial, CCUR(SalarioFaixa.vlFaixaSalarial) as Valor"
			glbSQL = glbSQL & " From CargoSalarioFaixa, SalarioFaixa"
			' Val turns the cell text into a number, so empty or non-numeric text becomes 0 in the
			' query.
			glbSQL = glbSQL & " Where cdCargo = " & Val(LocMovimentoSeq(locContador).campo7)
			glbSQL = glbSQL & " and CargoSalarioFaixa.cdEstruturaSalarial = " & Val(LocMovimentoSeq(locContador).campo16)
			glbSQL = glbSQL & " and SalarioFaixa.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial"
			glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = CargoSalarioFaixa.cdGrupoFaixaSalarial"
			glbSQL = glbSQL & " order by SalarioFaixa.cdFaixaSalarial"

			If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenForwadOnly, glbPlataforma, snpWork) Then
				If snpWork.EOF Then
					' An empty result marks the whole check as failed, but the loop goes on to the
					' remaining rows.
					ValidaFaixa = False
				End If
			Else
				' If the recordset cannot be opened, checking stops and the result keeps whatever
				' the earlier rows gave.
				Exit For
			End If
		Next
	End Function

	Public Function ValidaGridMatTitular() As Boolean
	End Function

	''' <summary>
	''' Returns "OK", or a message when row pLinha's period touches or overlaps another row with the
	''' same campo1. Dates are turned into yyyy/mm/dd text so that comparing the text follows
	''' calendar order.
	''' </summary>
	Private Function Verificar_Intervalos_Grid_Seq(pLinha) As String
		Dim LINHA As Short
		Dim pidata As Object
		Dim padata As Object = Nothing
		Dim loidata As Object
		Dim loadata As Object

		Dim lomatricula As Object

		pidata = VB6Methods.Format6(LocMovimentoSeq(pLinha).campo20, "yyyy/mm/dd", 0, 0)
		loidata = Nothing
		loadata = Nothing
		lomatricula = LocMovimentoSeq(pLinha).campo1

		Verificar_Intervalos_Grid_Seq = "OK"

		If VB6Methods.IsDate6(LocMovimentoSeq(pLinha).campo21) Then
			padata = VB6Methods.Format6(LocMovimentoSeq(pLinha).campo21, "yyyy/mm/dd", 0, 0)
		Else
			' With no valid end date, the row is treated as covering only its start day.
			padata = VB6Methods.Format6(LocMovimentoSeq(pLinha).campo20, "yyyy/mm/dd", 0, 0)
		End If

		For LINHA = 1 To VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)
			' Only other rows with an id, a start and an end take part. Rows still being filled in
			' are ignored.
			If LINHA <> pLinha AndAlso (LocMovimentoSeq(LINHA).campo1 <> "" And LocMovimentoSeq(LINHA).campo20 <> "" And LocMovimentoSeq(LINHA).campo21 <> "") Then
				loidata = VB6Methods.Format6(LocMovimentoSeq(LINHA).campo20, "yyyy/mm/dd", 0, 0)
				loadata = VB6Methods.Format6(LocMovimentoSeq(LINHA).campo21, "yyyy/mm/dd", 0, 0)
				If LocMovimentoSeq(LINHA).campo1 = lomatricula Then
					' Sharing any boundary day counts as a clash.
					If pidata = loidata Or pidata = loadata Or padata = loidata Or padata = loadata Then
						Verificar_Intervalos_Grid_Seq = "O período deste lançamento já está informado"
						Exit For
					ElseIf padata > loidata And padata <= loadata Then
						Verificar_Intervalos_Grid_Seq = "O período deste lançamento já está informado"
						Exit For
					ElseIf padata >= loidata And padata >= loadata And pidata < loadata Then
						Verificar_Intervalos_Grid_Seq = "O período deste lançamento já está informado"
						Exit For
					ElseIf pidata <= loadata And pidata <= loidata And loidata < padata Then
						Verificar_Intervalos_Grid_Seq = "O período deste lançamento já está informado"
						Exit For
					End If
				End If
			End If
		Next
	End Function

	Public Sub chkGera_Click()
		On Error GoTo TrataErro
		' Unticking the option disables saving. Ticking it does not re-enable saving here.
		If chkGera.Value = 0 Then
			sbbButtonBar.Buttons("Grava").Enabled = False
		End If
		Exit Sub

		'------------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Public Sub Form_Activate()
		VB6Methods.DoEvents6()

		' Errors are ignored from here on, so a failure to focus the other form does not stop
		' activation.
		On Error Resume Next
		' While the individual legal-act form is open, this form stays disabled and focus is
		' handed back to that form.
		If glbFrmMovimentoLegalIndividual Then
			Form.Enabled = False
			Torravo.GP.GPForms.frmCadastraAtoLegal.SetFocus()
		End If
	End Sub

	Private Sub Form_Initialize()
		On Error GoTo TrataErro

		' The vacancy helper is created once when the form starts.
		glfQuadroVagas = New clsQuadroVagas

		Exit Sub

TrataErro:
		supTrataErro(Err, vbNullString)
	End Sub

	Public Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
		'-------------------------------------------------------------------------------------------------------
		On Error GoTo TrataErro

		' Moving over the form puts back the default pointer, which also clears an hourglass left
		' behind when a lookup handler exits through its error branch.
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

		'------------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		'----------------------------------------------------------------------------------------
		On Error GoTo TrataErro

		' While LocMantemFormAberto is set, closing is refused. Any existing progress indicator is
		' destroyed before a new one is created, so only one is shown.
		If LocMantemFormAberto Then
			Cancel = True
			'Cria o progresso
			InstanciaProgressoDestroi()
			InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
		End If
		Exit Sub

		'------------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Sets every lookup global before supConsultaTabela, since the lookup reads its table, columns
	''' and return field from them. An empty glbSQL leaves it to build its own query.
	''' </summary>
	Public Sub mskCargo_ButtonClick()
		'---------------------------------------------------------------------------------------------
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		glbTituloConsulta = "Cargo"
		glbNomeTabela = "Cargo"
		glbCampo = "[cdCargo][dsCargo]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdCargo"
		glbSQL = ""
		supConsultaTabela("", Nothing)

		' An empty glbItemSelect means nothing was picked, and the field keeps its old value.
		If glbItemSelect <> "" Then
			mskCargo.Text = glbItemSelect
			mskCargo.Description = BuscaDescricao("Cargo", mskCargo.Text, "cdCargo", "dsCargo", "")
			SendKeys("TAB", False)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

		'-----------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Public Sub mskCargo_Leave()
		'Rotina para dar Leave no Controle Mascara usado para pesquisa de Cargo.
		'-----------------------------------------------------------------------
		On Error GoTo TrataErro
		' Returns early when the field fails basic validation or when focus went to the button
		' bar, so pressing a toolbar button does not trigger the code check.
		If Not supValidaCampo(mskCargo) Then
			Exit Sub
		End If
		If Form.ActiveControl6 Is sbbButtonBar Then
			Exit Sub
		End If
		If mskCargo.Text <> "" Then
			mskCargo.Description = BuscaDescricao("Cargo", mskCargo.Text, "cdCargo", "dsCargo", "")
		End If
		' "0" is accepted without a description. Any other code with no match, including empty
		' text, shows the message and returns focus to the field.
		If mskCargo.Description = "" And mskCargo.Text <> "0" Then
			supSMsgBox("Cargo Inválido.", vbExclamation + vbOKOnly)
			supVoltaCampo(mskCargo)
			Exit Sub
		End If
		' An empty field has already been rejected above if its description was also empty, so
		' this only clears a stale description left from an earlier value.
		If Trim(mskCargo.Text) = "" Then
			mskCargo.Description = ""
		End If
		Exit Sub
		'--------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Same lookup cycle as the position field, against the contract-situation table on the company
	''' connection.
	''' </summary>
	Public Sub mskcdSit_ButtonClick()
		'---------------------------------------------------------------------------------------------
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		glbTituloConsulta = "Situação do Contrato"
		glbNomeTabela = "SituacaoContrato"
		glbCampo = "[cdSituacaoContrato][DsSituacaoContrato]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdSituacaoContrato"
		glbSQL = ""
		supConsultaTabela("", Nothing)

		If glbItemSelect <> "" Then
			mskcdSit.Text = glbItemSelect
			mskcdSit.Description = BuscaDescricao("SituacaoContrato", mskcdSit.Text, "cdSituacaoContrato", "dsSituacaoContrato", "")
			SendKeys("TAB", False)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'-----------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Public Sub mskcdSit_Leave()
		'Rotina para dar Leave no Controle Mascara usado para pesquisa de Situação do Contrato.
		'-----------------------------------------------------------------------
		On Error GoTo TrataErro
		If Not supValidaCampo(mskcdSit) Then
			Exit Sub
		End If
		If Form.ActiveControl6 Is sbbButtonBar Then
			Exit Sub
		End If
		If mskcdSit.Text <> "" Then
			mskcdSit.Description = BuscaDescricao("SituacaoContrato", mskcdSit.Text, "cdSituacaoContrato", "dsSituacaoContrato", "")
		End If
		' As with the position field, "0" passes and any unmatched code, including empty text, is
		' rejected.
		If mskcdSit.Description = "" And mskcdSit.Text <> "0" Then
			supSMsgBox("Situação Inválida.", vbExclamation + vbOKOnly)
			supVoltaCampo(mskcdSit)
			Exit Sub
		End If
		If Trim(mskcdSit.Text) = "" Then
			mskcdSit.Description = ""
		End If
		Exit Sub
		'--------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Same lookup cycle, against the local table.
	''' </summary>
	Public Sub mskLocal_ButtonClick()
		'---------------------------------------------------------------------------------------------
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		glbTituloConsulta = "Local"
		glbNomeTabela = "Local"
		glbCampo = "[cdLocal][dsLocal]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdLocal"
		glbSQL = ""
		supConsultaTabela("", Nothing)

		If glbItemSelect <> "" Then
			mskLocal.Text = glbItemSelect
			mskLocal.Description = BuscaDescricao("Local", mskLocal.Text, "cdLocal", "dsLocal", "")
			SendKeys("TAB", False)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

		'-----------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Public Sub mskLocal_Leave()
		'Rotina para dar Leave no Controle Mascara usado para pesquisa de Local.
		'-----------------------------------------------------------------------
		On Error GoTo TrataErro
		If Not supValidaCampo(mskLocal) Then
			Exit Sub
		End If
		If Form.ActiveControl6 Is sbbButtonBar Then
			Exit Sub
		End If
		If mskLocal.Text <> "" Then
			mskLocal.Description = BuscaDescricao("Local", mskLocal.Text, "cdLocal", "dsLocal", "")
		End If
		If mskLocal.Description = "" And mskLocal.Text <> "0" Then
			supSMsgBox("Local Inválido.", vbExclamation + vbOKOnly)
			supVoltaCampo(mskLocal)
			Exit Sub
		End If
		If Trim(mskLocal.Text) = "" Then
			mskLocal.Description = ""
		End If
		' A valid local discards every row and empties the grid. Arrays go back to only the
		' placeholder element, so later additions start again at index 1.
		ReDim LocMovimentoSeq(0)
		ReDim ArrayAnterior(0)
		trgMovimentoSeleciona.Clear()
		trgMovimentoSeleciona.Rows = 0
		trgMovimentoSeleciona.Refresh(0)

		' The selection is only rerun when it has not already been triggered. The file is then
		' reopened either way.
		If Not lofChamouSeleciona Then
			cmdSeleciona_Click()
		End If
		ReabreArquivo()
		Exit Sub
		'--------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Unlike the other lookups, this uses the glbDataBaseODBC connection and its own query, which
	''' hides motives marked inSistema = 'S'.
	''' </summary>
	Public Sub mskMotivoSal_ButtonClick()
		'---------------------------------------------------------------------------------------------
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		glbNomeDatabase = ""
		glbConnect = glbDataBaseODBC.Connect
		glbTituloConsulta = "Motivo"
		glbNomeTabela = "MotivoEvolucao"
		glbCampo = "[cdMotivo][dsMotivo]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdMotivo"
		glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY cdMotivo, dsMotivo"
		supConsultaTabela("", Nothing)

		If glbItemSelect <> "" Then
			mskMotivoSal.Text = glbItemSelect
			mskMotivoSal.Description = BuscaDescricaoGPG("MotivoEvolucao", mskMotivoSal.Text, "cdMotivo", "dsMotivo", "")
			SendKeys("TAB", False)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'-----------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Public Sub mskMotivoSal_Leave()
		'Rotina para dar Leave no Controle Mascara usado para pesquisa de Motivo
		'-----------------------------------------------------------------------
		On Error GoTo TrataErro
		If Not supValidaCampo(mskMotivoSal) Then
			Exit Sub
		End If
		If Form.ActiveControl6 Is sbbButtonBar Then
			Exit Sub
		End If
		If mskMotivoSal.Text <> "" Then
			' The same inSistema filter is applied to typed codes, so a system motive typed by
			' hand is rejected just as it is missing from the lookup list.
			mskMotivoSal.Description = BuscaDescricaoGPG("MotivoEvolucao", mskMotivoSal.Text, "cdMotivo", "dsMotivo", " AND inSistema <> 'S'")
		End If
		If mskMotivoSal.Description = "" And mskMotivoSal.Text <> "0" Then
			supSMsgBox("Motivo Inválido.", vbExclamation + vbOKOnly)
			supVoltaCampo(mskMotivoSal)
			Exit Sub
		End If
		If Trim(mskMotivoSal.Text) = "" Then
			mskMotivoSal.Description = ""
		End If
		Exit Sub
		'--------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Sets the same lookup globals as the contract-situation button and restores the pointer
	''' afterwards.
	''' </summary>
	Private Sub mskSitContG_ButtonClick()
		'---------------------------------------------------------------------------------------------
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		glbTituloConsulta = "Situação do Contrato"
		glbNomeTabela = "SituacaoContrato"
		glbCampo = "[cdSituacaoContrato][DsSituacaoContrato]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdSituacaoContrato"
		glbSQL = ""
		supConsultaTabela("", Nothing)
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'-----------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Private Sub mskSitContG_Leave()
		'Rotina para dar Leave no Controle Mascara usado para pesquisa de Situacao Contrato.
		'-----------------------------------------------------------------------
		On Error GoTo TrataErro
		If Form.ActiveControl6 Is chkGera Then
		End If
		Exit Sub
		'--------------------------------------------------------------------------------------
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub
End Class
