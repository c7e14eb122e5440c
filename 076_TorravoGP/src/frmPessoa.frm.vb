' Backs a person-record form by forwarding nearly every control event to a clrPessoa controller.
' The controller is created lazily through the Controlador property and receives the form plus
' references to its controls. Only a few rules live in the form itself. Before a date field's
' calendar button is delegated, the form writes a screen position to glbTopCalendario and
' glbLeftCalendario. At load, several labels are set bold according to the controller's
' funCampoObrigatorio answer. That bold flag is the shared state that later decides whether a
' combo's Leave reaches the controller and whether a save is stopped. Form_Load writes the flags
' before the controller's own Form_Load runs, so the later checks find them already set.
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports SULibrary

Partial Public Class frmPessoa
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrPessoa)

	''' <summary>
	''' Implements the ISUFormControlado contract. Every handler below goes through this property,
	''' so whichever event fires first creates the controller, and later calls return the instance
	''' cached in glfControlador.
	''' </summary>
	Public ReadOnly Property Controlador() As clrPessoa Implements SULibrary.ISUFormControlado(Of clrPessoa).Controlador
		Get
			' When glfControlador is Nothing, CriaAssociaControlador builds the controller and the
			' result is cached. The long control wiring therefore runs once per cached instance,
			' not once per event.
			If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
			Return glfControlador
		End Get
	End Property

	''' <summary>
	''' Calling this directly bypasses the glfControlador cache and yields a separate controller
	''' instance, so the handlers go through Controlador instead.
	''' </summary>
	Public Function CriaAssociaControlador() As clrPessoa Implements ISUFormControlado(Of clrPessoa).CriaAssociaControlador
		' The controller gets the form itself through its constructor and a reference to each
		' listed control through the object initializer. The initializer assignments run after the
		' clrPessoa constructor finishes, so constructor code cannot rely on these properties. A
		' control the controller is meant to reach through one of these properties needs its own
		' line here.
		Return New clrPessoa(Me) With {
				.mskCdLogradouro = Me.mskCdLogradouro,
				.txtDsEndereco = Me.txtDsEndereco,
				.mskNrPis = Me.mskNrPis,
				.txtnmPessoa = Me.txtnmPessoa,
				.mskDtNascimento = Me.mskDtNascimento,
				.mskNrCarteiraprof = Me.mskNrCarteiraprof,
				.txtNrSerieCarteiraProf = Me.txtNrSerieCarteiraProf,
				.cboDeficiente = Me.cboDeficiente,
				.CboDeclaracaoBens = Me.CboDeclaracaoBens,
				.lblDeficiente = Me.lblDeficiente,
				.cboTipoDeficiencia = Me.cboTipoDeficiencia,
				.txtDsObservacaoDeficiencia = Me.txtDsObservacaoDeficiencia,
				.cboFatorRh = Me.cboFatorRh,
				.lblFatorRH = Me.lblFatorRH,
				.CboLaudoInspecao = Me.CboLaudoInspecao,
				.cboRacaCor = Me.cboRacaCor,
				.lblRacaCor = Me.lblRacaCor,
				.lblTipoDeficiencia = Me.lblTipoDeficiencia,
				.cboTipoSanguineo = Me.cboTipoSanguineo,
				.lblTipoSanguineo = Me.lblTipoSanguineo,
				.picTabs = Me.picTabs,
				.ocxTab6 = Me.ocxTab6,
				.mskDtAnoChegada = Me.mskDtAnoChegada,
				.lstTabela = Me.lstTabela,
				.trgTabela = Me.trgTabela,
				.ocxMasknmSocial = Me.ocxMasknmSocial,
				.mskDtValidadeOC = Me.mskDtValidadeOC,
				.mskTpVisto = Me.mskTpVisto,
				.txtDsTipoDoVisto = Me.txtDsTipoDoVisto,
				.MskDtCadastroPIS = Me.MskDtCadastroPIS,
				.mskCdEstadoCivil = Me.mskCdEstadoCivil,
				.MskCdInstrucao = Me.MskCdInstrucao,
				.mskcdNacionalidade = Me.mskcdNacionalidade,
				.mskcdRegimeCasamento = Me.mskcdRegimeCasamento,
				.mskCdTipoLogradouro = Me.mskCdTipoLogradouro,
				.mskDtExpedicaoOC = Me.mskDtExpedicaoOC,
				.txtNrRegistroOc = Me.txtNrRegistroOc,
				.mskDtExpedicaoRNE = Me.mskDtExpedicaoRNE,
				.TxtNrCIde = Me.TxtNrCIde,
				.mskDtPrimeiraHabilitacao = Me.mskDtPrimeiraHabilitacao,
				.mskNrCarteiraHabilitacao = Me.mskNrCarteiraHabilitacao,
				.MskDtValidadeCIEstrang = Me.MskDtValidadeCIEstrang,
				.cmdCancel = Me.cmdCancel,
				.picImpressao = Me.picImpressao,
				.sbbButtonBar = Me.sbbButtonBar,
				.MskCdBairro = Me.MskCdBairro,
				.txtCdCidadeLogradouro = Me.txtCdCidadeLogradouro,
				.mskdtInstrucao = Me.mskdtInstrucao,
				.mskdtRegistro = Me.mskdtRegistro,
				.mskDtObito = Me.mskDtObito,
				.CmdConsultaFoto = Me.CmdConsultaFoto,
				.imgFuncionario = Me.imgFuncionario,
				.ImagemVulto = Me.ImagemVulto,
				.msknrRegistro = Me.msknrRegistro,
				.ocxOrgaoEmissoCartReserv = Me.ocxOrgaoEmissoCartReserv,
				.txtCategoriaReservista = Me.txtCategoriaReservista,
				.optFem = Me.optFem,
				.txtNrCarteiraReservista = Me.txtNrCarteiraReservista,
				.txtSerieCarteiraReservista = Me.txtSerieCarteiraReservista,
				.txtCdCidadeCartReservista = Me.txtCdCidadeCartReservista,
				.MskDtEmisCartReservista = Me.MskDtEmisCartReservista,
				.optMasc = Me.optMasc,
				.mskNrCpf = Me.mskNrCpf,
				.lblNmPais = Me.lblNmPais,
				.TxtCdCidadeNascimento = Me.TxtCdCidadeNascimento,
				.lblNmPaisNascimento = Me.lblNmPaisNascimento,
				.txtCdCidadeTituloEleitoral = Me.txtCdCidadeTituloEleitoral,
				.txtDsOrgaoEmissorOC = Me.txtDsOrgaoEmissorOC,
				.txtNmOrgaoEmissorRNE = Me.txtNmOrgaoEmissorRNE,
				.txtSgUFCNH = Me.txtSgUFCNH,
				.txtLogonIntranet = Me.txtLogonIntranet,
				.MskDtExpedicaoCTPSEstran = Me.MskDtExpedicaoCTPSEstran,
				.MskDtExpedicaoCTPS = Me.MskDtExpedicaoCTPS,
				.txtnmPessoaAbreviado = Me.txtnmPessoaAbreviado,
				.txtNrRegistroObito = Me.txtNrRegistroObito,
				.txtdsApelido = Me.txtdsApelido,
				.TxtNmPai = Me.TxtNmPai,
				.TxtNmMae = Me.TxtNmMae,
				.mskNrCI = Me.mskNrCI,
				.txtSgEstadoCarteira = Me.txtSgEstadoCarteira,
				.txtNrIdentidade = Me.txtNrIdentidade,
				.MskDtExpedicaoIdentidade = Me.MskDtExpedicaoIdentidade,
				.TxtNmOrgaoIdentidade = Me.TxtNmOrgaoIdentidade,
				.txtSgEstadoIdentidade = Me.txtSgEstadoIdentidade,
				.mskNrTituloEleitoral = Me.mskNrTituloEleitoral,
				.mskNrZonaEleitoral = Me.mskNrZonaEleitoral,
				.mskNrSecaoEleitoral = Me.mskNrSecaoEleitoral,
				.MskDtEmissaoTitEleitoral = Me.MskDtEmissaoTitEleitoral,
				.txtdsCategoriaHabilitacao = Me.txtdsCategoriaHabilitacao,
				.mskDtValidadeHabilitacao = Me.mskDtValidadeHabilitacao,
				.mskDtEmissaoHabilitacao = Me.mskDtEmissaoHabilitacao,
				.txtnmCartorio = Me.txtnmCartorio,
				.txtnrLivro = Me.txtnrLivro,
				.txtnrFolha = Me.txtnrFolha,
				.txtDsComplLogradouro = Me.txtDsComplLogradouro,
				.txtNrEndereco = Me.txtNrEndereco,
				.txtNrDDD = Me.txtNrDDD,
				.txtNrTelefone = Me.txtNrTelefone,
				.txtnrCelular = Me.txtnrCelular,
				.txtnrTelRecado = Me.txtnrTelRecado,
				.txtEmail = Me.txtEmail,
				.txtEmailPessoal = Me.txtEmailPessoal,
				.TxtNrCTPS = Me.TxtNrCTPS,
				.TxtSerieCTPS = Me.TxtSerieCTPS,
				.MskDtValidadeCTPSEstrang = Me.MskDtValidadeCTPSEstrang,
				.mskcdCep = Me.mskcdCep,
				.cmdOk = Me.cmdOk,
				.optSimplificado = Me.optSimplificado,
				.chkEspecifico = Me.chkEspecifico,
				.picDocumento = Me.picDocumento,
				.picEndereco = Me.picEndereco,
				.PicEscolaridade = Me.PicEscolaridade,
				.picComplementar = Me.picComplementar,
				.PicEstrangeiro = Me.PicEstrangeiro,
				.picPessoal = Me.picPessoal,
				.lblMensagem = Me.lblMensagem,
				.lblTipoCertidao = Me.lblTipoCertidao,
				.optNascimento = Me.optNascimento,
				.tgrSerie = Me.tgrSerie,
				.DataCtl = Me.DataCtl,
				.optCasamento = Me.optCasamento,
				.chkTemInvalidez = Me.chkTemInvalidez,
				.lbldsNivelInstrucao = Me.lbldsNivelInstrucao,
				.optCompleto = Me.optCompleto,
				.cbotmpResid = Me.cbotmpResid
				}
	End Function
	''' <summary>
	''' CboDeclaracaoBens has no bold-label gate, and neither does CboLaudoInspecao below, so their
	''' Leave always reaches the controller.
	''' </summary>
	Private Sub CboDeclaracaoBens_Leave() Handles CboDeclaracaoBens.Leave
		Controlador.CboDeclaracaoBens_Leave()
	End Sub
	''' <summary>
	''' Gate shared by the five combos whose labels Form_Load may set bold. The controller's Leave
	''' runs when the label is not bold, or when supCampoPreenchido returns True for the combo.
	''' OrElse short-circuits, so supCampoPreenchido is consulted only for bold labels. For example,
	''' with lblDeficiente bold and supCampoPreenchido(cboDeficiente) False, the controller's
	''' cboDeficiente_Leave is not called at all.
	''' </summary>
	Private Sub cboDeficiente_Leave() Handles cboDeficiente.Leave
		If Not lblDeficiente.FontBold OrElse supCampoPreenchido(cboDeficiente) Then Controlador.cboDeficiente_Leave()
	End Sub
	''' <summary>
	''' Same gate as cboDeficiente, keyed on lblFatorRH's bold flag.
	''' </summary>
	Private Sub cboFatorRh_Leave() Handles cboFatorRh.Leave
		If Not lblFatorRH.FontBold OrElse supCampoPreenchido(cboFatorRh) Then Controlador.cboFatorRh_Leave()
	End Sub
	Private Sub CboLaudoInspecao_Leave() Handles CboLaudoInspecao.Leave
		Controlador.CboLaudoInspecao_Leave()
	End Sub
	Private Sub cboRacaCor_Leave() Handles cboRacaCor.Leave
		If Not lblRacaCor.FontBold OrElse supCampoPreenchido(cboRacaCor) Then Controlador.cboRacaCor_Leave()
	End Sub
	Private Sub cboTipoDeficiencia_Leave() Handles cboTipoDeficiencia.Leave
		If Not lblTipoDeficiencia.FontBold OrElse supCampoPreenchido(cboTipoDeficiencia) Then Controlador.cboTipoDeficiencia_Leave()
	End Sub
	Private Sub cboTipoSanguineo_Leave() Handles cboTipoSanguineo.Leave
		If Not lblTipoSanguineo.FontBold OrElse supCampoPreenchido(cboTipoSanguineo) Then Controlador.cboTipoSanguineo_Leave()
	End Sub
	Private Sub Form_Paint() Handles Me.Paint
		Controlador.Form_Paint()
	End Sub
	''' <summary>
	''' Calendar buttons on date fields follow one pattern. The popup position is written to the
	''' shared glbTopCalendario and glbLeftCalendario first, so those globals already hold this
	''' field's coordinates when the controller's handler runs.
	''' </summary>
	Private Sub mskDtAnoChegada_ButtonClick() Handles mskDtAnoChegada.ButtonClick
		' Top sums the form's, the field's and picTabs' Top plus a fixed 1500. For example, Me.Top
		' 1000, field Top 600 and picTabs.Top 300 give 1000 + 600 + 300 + 1500 = 3400. Left adds
		' only the form's and field's Left plus 1700; picTabs.Left is not included.
		glbTopCalendario = Me.Top + mskDtAnoChegada.Top + picTabs.Top + 1500
		glbLeftCalendario = Me.Left + mskDtAnoChegada.Left + 1700
		Controlador.mskDtAnoChegada_ButtonClick()
	End Sub
	Private Sub lstTabela_Click() Handles lstTabela.Click
		Controlador.lstTabela_Click()
	End Sub
	Private Sub lstTabela_Enter() Handles lstTabela.Enter
		Controlador.lstTabela_Enter()
	End Sub
	Private Sub ocxMasknmSocial_Leave() Handles ocxMasknmSocial.Leave
		Controlador.ocxMasknmSocial_Leave()
	End Sub
	''' <summary>
	''' All four arguments are passed ByRef, so any value the controller assigns to Row, Col, GoNext
	''' or Cancel is returned to the control that raised the event.
	''' </summary>
	Private Sub trgTabela_CellWillChange(ByRef Row As Integer, ByRef Col As Short, ByRef GoNext As Boolean, ByRef Cancel As Boolean) Handles trgTabela.CellWillChange
		Controlador.trgTabela_CellWillChange(Row, Col, GoNext, Cancel)
	End Sub
	Private Sub mskDtValidadeOC_Leave() Handles mskDtValidadeOC.Leave
		Controlador.mskDtValidadeOC_Leave()
	End Sub
	Private Sub mskTpVisto_ButtonClick() Handles mskTpVisto.ButtonClick
		Controlador.mskTpVisto_ButtonClick()
	End Sub
	Private Sub mskTpVisto_Leave() Handles mskTpVisto.Leave
		Controlador.mskTpVisto_Leave()
	End Sub
	Private Sub mskCdEstadoCivil_Change() Handles mskCdEstadoCivil.Change
		Controlador.mskCdEstadoCivil_Change()
	End Sub
	Private Sub MskCdInstrucao_Change() Handles MskCdInstrucao.Change
		Controlador.MskCdInstrucao_Change()
	End Sub
	Private Sub mskcdNacionalidade_Change() Handles mskcdNacionalidade.Change
		Controlador.mskcdNacionalidade_Change()
	End Sub
	Private Sub mskcdRegimeCasamento_Change() Handles mskcdRegimeCasamento.Change
		Controlador.mskcdRegimeCasamento_Change()
	End Sub
	Private Sub mskcdRegimeCasamento_ButtonClick() Handles mskcdRegimeCasamento.ButtonClick
		Controlador.mskcdRegimeCasamento_ButtonClick()
	End Sub
	Private Sub mskcdRegimeCasamento_Leave() Handles mskcdRegimeCasamento.Leave
		Controlador.mskcdRegimeCasamento_Leave()
	End Sub
	Private Sub mskCdTipoLogradouro_ButtonClick() Handles mskCdTipoLogradouro.ButtonClick
		Controlador.mskCdTipoLogradouro_ButtonClick()
	End Sub
	Private Sub mskCdTipoLogradouro_Leave() Handles mskCdTipoLogradouro.Leave
		Controlador.mskCdTipoLogradouro_Leave()
	End Sub
	Private Sub mskDtExpedicaoOC_Leave() Handles mskDtExpedicaoOC.Leave
		Controlador.mskDtExpedicaoOC_Leave()
	End Sub
	Private Sub mskDtExpedicaoRNE_Leave() Handles mskDtExpedicaoRNE.Leave
		Controlador.mskDtExpedicaoRNE_Leave()
	End Sub
	Private Sub mskDtExpedicaoRNE_ButtonClick() Handles mskDtExpedicaoRNE.ButtonClick
		' This field uses a different fixed offset: 2020 on top and nothing extra on the left.
		' With Me.Left 500 and field Left 2000, the left coordinate is exactly 2500.
		glbTopCalendario = Me.Top + mskDtExpedicaoRNE.Top + picTabs.Top + 2020
		glbLeftCalendario = Me.Left + mskDtExpedicaoRNE.Left
		Controlador.mskDtExpedicaoRNE_ButtonClick()
	End Sub
	Private Sub mskDtPrimeiraHabilitacao_Leave() Handles mskDtPrimeiraHabilitacao.Leave
		Controlador.mskDtPrimeiraHabilitacao_Leave()
	End Sub
	Private Sub MskDtValidadeCIEstrang_ButtonClick() Handles MskDtValidadeCIEstrang.ButtonClick
		' Same 2020 top offset and no horizontal offset as mskDtExpedicaoRNE above.
		glbTopCalendario = Me.Top + MskDtValidadeCIEstrang.Top + picTabs.Top + 2020
		glbLeftCalendario = Me.Left + MskDtValidadeCIEstrang.Left
		Controlador.MskDtValidadeCIEstrang_ButtonClick()
	End Sub
	Private Sub cmdCancel_Click() Handles cmdCancel.Click
		Controlador.cmdCancel_Click()
	End Sub
	Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
		Controlador.MskCdBairro_ButtonClick()
	End Sub
	Private Sub mskdtInstrucao_ButtonClick() Handles mskdtInstrucao.ButtonClick
		' Uses a 2120 vertical offset and no horizontal offset, the only field here with 2120.
		glbTopCalendario = Me.Top + mskdtInstrucao.Top + picTabs.Top + 2120
		glbLeftCalendario = Me.Left + mskdtInstrucao.Left
		Controlador.mskdtInstrucao_ButtonClick()
	End Sub
	Private Sub mskDtNascimento_ButtonClick() Handles mskDtNascimento.ButtonClick
		' Uses 2200 down and 1670 right, shared with mskdtRegistro below. mskDtObito uses 2200
		' down with 1400 right instead.
		glbTopCalendario = Me.Top + mskDtNascimento.Top + picTabs.Top + 2200
		glbLeftCalendario = Me.Left + mskDtNascimento.Left + 1670
		Controlador.mskDtNascimento_ButtonClick()
	End Sub
	Private Sub mskdtRegistro_ButtonClick() Handles mskdtRegistro.ButtonClick
		glbTopCalendario = Me.Top + mskdtRegistro.Top + picTabs.Top + 2200
		glbLeftCalendario = Me.Left + mskdtRegistro.Left + 1670
		Controlador.mskdtRegistro_ButtonClick()
	End Sub
	Private Sub mskDtObito_ButtonClick() Handles mskDtObito.ButtonClick
		glbTopCalendario = Me.Top + mskDtObito.Top + picTabs.Top + 2200
		glbLeftCalendario = Me.Left + mskDtObito.Left + 1400
		Controlador.mskDtObito_ButtonClick()
	End Sub
	Private Sub mskCdEstadoCivil_ButtonClick() Handles mskCdEstadoCivil.ButtonClick
		Controlador.mskCdEstadoCivil_ButtonClick()
	End Sub
	Private Sub CmdConsultaFoto_Click() Handles CmdConsultaFoto.Click
		Controlador.CmdConsultaFoto_Click()
	End Sub
	Private Sub MskCdInstrucao_ButtonClick() Handles MskCdInstrucao.ButtonClick
		Controlador.MskCdInstrucao_ButtonClick()
	End Sub
	Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
		Controlador.mskCdLogradouro_ButtonClick()
	End Sub
	Private Sub mskcdNacionalidade_ButtonClick() Handles mskcdNacionalidade.ButtonClick
		Controlador.mskcdNacionalidade_ButtonClick()
	End Sub

	''' <summary>
	''' KeyAscii is passed ByRef, so a change the controller makes to the typed character is seen by
	''' the control that raised the event.
	''' </summary>
	Private Sub mskNrPis_KeyPress(ByRef KeyAscii As Short) Handles mskNrPis.KeyPress
		Controlador.mskNrPis_KeyPress(KeyAscii)
	End Sub

	Private Sub msknrRegistro_Enter() Handles msknrRegistro.Enter
		Controlador.msknrRegistro_Enter()
	End Sub
	Private Sub ocxOrgaoEmissoCartReserv_Leave() Handles ocxOrgaoEmissoCartReserv.Leave
		Controlador.ocxOrgaoEmissoCartReserv_Leave()
	End Sub
	Private Sub optFem_Click() Handles optFem.Click
		Controlador.optFem_Click()
	End Sub
	Private Sub optMasc_Click() Handles optMasc.Click
		Controlador.optMasc_Click()
	End Sub
	''' <summary>
	''' PreviousTab is forwarded by reference, so the controller can read it and any assignment it
	''' makes is returned to picTabs.
	''' </summary>
	Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
		Controlador.picTabs_Click(PreviousTab)
	End Sub
	''' <summary>
	''' Each txtCdCidade field routes Change and ButtonClick here, and Enter, KeyPress or Leave
	''' further down, to separately named controller methods. A new city field needs each of these
	''' routes wired the same way.
	''' </summary>
	Private Sub txtCdCidadeCartReservista_Change() Handles txtCdCidadeCartReservista.Change
		Controlador.txtCdCidadeCartReservista_Change()
	End Sub
	Private Sub txtCdCidadeCartReservista_ButtonClick() Handles txtCdCidadeCartReservista.ButtonClick
		Controlador.txtCdCidadeCartReservista_ButtonClick()
	End Sub
	Private Sub txtCdCidadeLogradouro_Change() Handles txtCdCidadeLogradouro.Change
		Controlador.txtCdCidadeLogradouro_Change()
	End Sub
	Private Sub txtCdCidadeLogradouro_ButtonClick() Handles txtCdCidadeLogradouro.ButtonClick
		Controlador.txtCdCidadeLogradouro_ButtonClick()
	End Sub
	Private Sub TxtCdCidadeNascimento_Change() Handles TxtCdCidadeNascimento.Change
		Controlador.TxtCdCidadeNascimento_Change()
	End Sub
	Private Sub TxtCdCidadeNascimento_ButtonClick() Handles TxtCdCidadeNascimento.ButtonClick
		Controlador.TxtCdCidadeNascimento_ButtonClick()
	End Sub
	Private Sub txtCdCidadeTituloEleitoral_Change() Handles txtCdCidadeTituloEleitoral.Change
		Controlador.txtCdCidadeTituloEleitoral_Change()
	End Sub
	Private Sub txtCdCidadeTituloEleitoral_ButtonClick() Handles txtCdCidadeTituloEleitoral.ButtonClick
		Controlador.txtCdCidadeTituloEleitoral_ButtonClick()
	End Sub
	Private Sub txtDsObservacaoDeficiencia_Leave() Handles txtDsObservacaoDeficiencia.Leave
		Controlador.txtDsObservacaoDeficiencia_Leave()
	End Sub
	Private Sub txtDsOrgaoEmissorOC_Leave() Handles txtDsOrgaoEmissorOC.Leave
		Controlador.txtDsOrgaoEmissorOC_Leave()
	End Sub
	Private Sub txtNmOrgaoEmissorRNE_Leave() Handles txtNmOrgaoEmissorRNE.Leave
		Controlador.txtNmOrgaoEmissorRNE_Leave()
	End Sub
	Private Sub txtSgUFCNH_Change() Handles txtSgUFCNH.Change
		Controlador.txtSgUFCNH_Change()
	End Sub
	Private Sub txtSgUFCNH_ButtonClick() Handles txtSgUFCNH.ButtonClick
		Controlador.txtSgUFCNH_ButtonClick()
	End Sub
	Private Sub txtSgUFCNH_Leave() Handles txtSgUFCNH.Leave
		Controlador.txtSgUFCNH_Leave()
	End Sub
	Private Sub txtLogonIntranet_Leave() Handles txtLogonIntranet.Leave
		Controlador.txtLogonIntranet_Leave()
	End Sub
	Private Sub MskDtExpedicaoCTPSEstran_ButtonClick() Handles MskDtExpedicaoCTPSEstran.ButtonClick
		' Same 1500 top and 1700 left offsets as mskDtAnoChegada.
		glbTopCalendario = Me.Top + MskDtExpedicaoCTPSEstran.Top + picTabs.Top + 1500
		glbLeftCalendario = Me.Left + MskDtExpedicaoCTPSEstran.Left + 1700
		Controlador.MskDtExpedicaoCTPSEstran_ButtonClick()
	End Sub
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub
	''' <summary>
	''' Blocks the save when a combo marked required has no text, but only when
	''' funPermiteInformacoesParciaisPessoa returns True.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		' When this returns False, none of the checks below run and the controller's
		' sbbButtonBar_Grava is called directly.
		If funPermiteInformacoesParciaisPessoa() Then
			' Whether a combo is required is read from its label's bold flag set in Form_Load, not
			' queried again. Trim makes a value of only spaces count as empty. On an empty
			' required combo, the code calls the controller's cmdL_Click, shows the message,
			' passes that combo to supVoltaCampo, then exits without saving.
			If lblTipoSanguineo.FontBold Then
				If Trim(cboTipoSanguineo.Text) = "" Then
					Controlador.cmdL_Click()
					supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
					supVoltaCampo(cboTipoSanguineo)
					Exit Sub
				End If
			End If
			' Checks run in a fixed order: cboTipoSanguineo, cboFatorRh, cboRacaCor,
			' cboDeficiente, cboTipoDeficiencia. If cboFatorRh and cboRacaCor are both required
			' and empty, only cboFatorRh is reported, and cboRacaCor is reported on the next save
			' attempt.
			If lblFatorRH.FontBold Then
				If Trim(cboFatorRh.Text) = "" Then
					Controlador.cmdL_Click()
					supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
					supVoltaCampo(cboFatorRh)
					Exit Sub
				End If
			End If
			If lblRacaCor.FontBold Then
				If Trim(cboRacaCor.Text) = "" Then
					Controlador.cmdL_Click()
					supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
					supVoltaCampo(cboRacaCor)
					Exit Sub
				End If
			End If
			If lblDeficiente.FontBold Then
				If Trim(cboDeficiente.Text) = "" Then
					Controlador.cmdL_Click()
					supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
					supVoltaCampo(cboDeficiente)
					Exit Sub
				End If
			End If
			' This check ignores cboDeficiente's value. A bold lblTipoDeficiencia stops the save
			' on an empty cboTipoDeficiencia even when cboDeficiente was filled.
			If lblTipoDeficiencia.FontBold Then
				If Trim(cboTipoDeficiencia.Text) = "" Then
					Controlador.cmdL_Click()
					supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
					supVoltaCampo(cboTipoDeficiencia)
					Exit Sub
				End If
			End If
		End If

        ' Reached when every bold-labelled combo has text, or when partial information is not
        ' permitted. The controller's handler is what saves.
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Puts picImpressao at the same 240, 1560 position Form_Load uses. The controller's print
        ' handler therefore starts from that position even if the picture was moved after load.
        picImpressao.Left = 240
		picImpressao.Top = 1560
		Controlador.sbbButtonBar_Imprime()
	End Sub
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub
	Private Sub cmdOK_Click() Handles cmdOk.Click
		Controlador.cmdOK_Click()
	End Sub
	Private Sub MskDtValidadeCTPSEstrang_ButtonClick() Handles MskDtValidadeCTPSEstrang.ButtonClick
		glbTopCalendario = Me.Top + MskDtValidadeCTPSEstrang.Top + picTabs.Top + 2020
		glbLeftCalendario = Me.Left + MskDtValidadeCTPSEstrang.Left
		Controlador.MskDtValidadeCTPSEstrang_ButtonClick()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are ByRef, so values the controller assigns are returned to the event's
    ''' source.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub


    ''' <summary>
    ''' Order matters here. Layout and the bold flags are prepared first, and the controller's
    ''' Form_Load runs last, so the controller sees the labels already marked.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        ' Screen6.Height is divided by 15 and compared with 768. For example, a height of 10800
        ' gives 720, which is below 768, so the form's Left is set to 1. Otherwise Left keeps
        ' whatever value it had.
        If VBLibrary.VB6Methods.Screen6.Height / 15 < 768 Then
            Me.Left = 1
        End If
        ' All six tab panels take the system control color.
        picDocumento.BackColor = SystemColors.Control
        picEndereco.BackColor = SystemColors.Control
        PicEscolaridade.BackColor = SystemColors.Control
        picComplementar.BackColor = SystemColors.Control
        PicEstrangeiro.BackColor = SystemColors.Control
        picPessoal.BackColor = SystemColors.Control
        ' The combos are set to a normal font; bold is used on their labels instead, which the
        ' later checks read.
        cboTipoSanguineo.FontBold = False
        cboRacaCor.FontBold = False
        cboDeficiente.FontBold = False
        cboTipoDeficiencia.FontBold = False
        cboFatorRh.FontBold = False
        CboDeclaracaoBens.FontBold = False
        CboLaudoInspecao.FontBold = False
        cbotmpResid.FontBold = False

        picImpressao.Left = 240
        picImpressao.Top = 1560
        lblNmPaisNascimento.FontBold = False
        lblNmPaisNascimento.FontBold = False
        lblNmPais.FontBold = False
        lblNmPais.FontBold = False
        ' Each label's bold flag is the Boolean funCampoObrigatorio returns for Aba.Pessoal and
        ' the combo's Tag converted with CStr. Changing a combo's Tag changes the key sent to
        ' funCampoObrigatorio. It can therefore change whether the Leave gate and
        ' sbbButtonBar_Grava treat that combo as required.
        lblTipoSanguineo.FontBold = Controlador.funCampoObrigatorio(Aba.Pessoal, CStr(cboTipoSanguineo.Tag))
        lblFatorRH.FontBold = Controlador.funCampoObrigatorio(Aba.Pessoal, CStr(cboFatorRh.Tag))
        lblRacaCor.FontBold = Controlador.funCampoObrigatorio(Aba.Pessoal, CStr(cboRacaCor.Tag))
        lblDeficiente.FontBold = Controlador.funCampoObrigatorio(Aba.Pessoal, CStr(cboDeficiente.Tag))
        lblTipoDeficiencia.FontBold = Controlador.funCampoObrigatorio(Aba.Pessoal, CStr(cboTipoDeficiencia.Tag))
        lblTipoDeficiencia.FontBold = Controlador.funCampoObrigatorio(Aba.Pessoal, CStr(cboTipoDeficiencia.Tag))
        ' lblTipoCertidao takes its flag from optNascimento's Tag, but sbbButtonBar_Grava does not
        ' check it.
        lblTipoCertidao.FontBold = Controlador.funCampoObrigatorio(Aba.Pessoal, CStr(optNascimento.Tag))
        ' Runs after every flag above is set. By this point the funCampoObrigatorio calls have
        ' already created the controller if no earlier event had.
        Controlador.Form_Load()
    End Sub
	''' <summary>
	''' Cancel is ByRef, so a value the controller assigns is returned to the Unload event's raiser.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		Controlador.Form_Unload(Cancel)
	End Sub
	Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
		Controlador.MskCdBairro_Leave()
	End Sub
	Private Sub mskcdCep_Leave() Handles mskcdCep.Leave
		Controlador.mskcdCep_Leave()
	End Sub
	''' <summary>
	''' mskCdEstadoCivil's Leave goes to the controller method spelled mskcdEstadoCivil_Leave, so
	''' searches for it should ignore case.
	''' </summary>
	Private Sub mskcdEstadoCivil_Leave() Handles mskCdEstadoCivil.Leave
		Controlador.mskcdEstadoCivil_Leave()
	End Sub
	Private Sub MskCdInstrucao_Enter() Handles MskCdInstrucao.Enter
		Controlador.MskCdInstrucao_Enter()
	End Sub
	Private Sub mskCdInstrucao_Leave() Handles MskCdInstrucao.Leave
		Controlador.mskCdInstrucao_Leave()
	End Sub

	Private Sub mskCdLogradouro_Enter() Handles mskCdLogradouro.Enter
		Controlador.mskCdLogradouro_Enter()
	End Sub
	Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
		Controlador.mskCdLogradouro_Leave()
    End Sub
    Private Sub mskcdNacionalidade_Leave() Handles mskcdNacionalidade.Leave
        Controlador.mskcdNacionalidade_Leave()
    End Sub


	Private Sub mskDtAnoChegada_Leave() Handles mskDtAnoChegada.Leave
		Controlador.mskDtAnoChegada_Leave()
	End Sub
	Private Sub MskDtCadastroPIS_Leave() Handles MskDtCadastroPIS.Leave
		Controlador.MskDtCadastroPIS_Leave()
	End Sub
	Private Sub MskDtEmisCartReservista_Leave() Handles MskDtEmisCartReservista.Leave
		Controlador.MskDtEmisCartReservista_Leave()
	End Sub
	Private Sub mskDtEmissaoHabilitacao_Leave() Handles mskDtEmissaoHabilitacao.Leave
		Controlador.mskDtEmissaoHabilitacao_Leave()
	End Sub
	Private Sub MskDtEmissaoTitEleitoral_Leave() Handles MskDtEmissaoTitEleitoral.Leave
		Controlador.MskDtEmissaoTitEleitoral_Leave()
	End Sub
	Private Sub MskDtExpedicaoCTPS_Leave() Handles MskDtExpedicaoCTPS.Leave
		Controlador.MskDtExpedicaoCTPS_Leave()
	End Sub
	Private Sub MskDtExpedicaoCTPSEstran_Leave() Handles MskDtExpedicaoCTPSEstran.Leave
		Controlador.MskDtExpedicaoCTPSEstran_Leave()
	End Sub
	Private Sub MskDtExpedicaoIdentidade_Leave() Handles MskDtExpedicaoIdentidade.Leave
		Controlador.MskDtExpedicaoIdentidade_Leave()
	End Sub
	Private Sub mskdtInstrucao_Leave() Handles mskdtInstrucao.Leave
		Controlador.mskdtInstrucao_Leave()
	End Sub

	Private Sub mskDtNascimento_Leave() Handles mskDtNascimento.Leave
		Controlador.mskDtNascimento_Leave()
	End Sub
	Private Sub mskDtObito_Leave() Handles mskDtObito.Leave
		Controlador.mskDtObito_Leave()
	End Sub
	Private Sub mskdtRegistro_Leave() Handles mskdtRegistro.Leave
		Controlador.mskdtRegistro_Leave()
	End Sub
	Private Sub MskDtValidadeCIEstrang_Leave() Handles MskDtValidadeCIEstrang.Leave
		Controlador.MskDtValidadeCIEstrang_Leave()
	End Sub
	Private Sub MskDtValidadeCTPSEstrang_Leave() Handles MskDtValidadeCTPSEstrang.Leave
		Controlador.MskDtValidadeCTPSEstrang_Leave()
	End Sub
	Private Sub mskDtValidadeHabilitacao_Leave() Handles mskDtValidadeHabilitacao.Leave
		Controlador.mskDtValidadeHabilitacao_Leave()
	End Sub
	Private Sub mskNrCarteiraHabilitacao_Leave() Handles mskNrCarteiraHabilitacao.Leave
		Controlador.mskNrCarteiraHabilitacao_Leave()
	End Sub
	Private Sub mskNrCarteiraProf_Leave() Handles mskNrCarteiraprof.Leave
		Controlador.mskNrCarteiraProf_Leave()
	End Sub
	Private Sub mskNrci_Leave() Handles mskNrCI.Leave
		Controlador.mskNrci_Leave()
	End Sub
	Private Sub mskNrCpf_Leave() Handles mskNrCpf.Leave
		Controlador.mskNrCpf_Leave()
	End Sub
	Private Sub txtnrFolha_Leave() Handles txtnrFolha.Leave
		Controlador.txtnrFolha_Leave()
	End Sub
	Private Sub mskNrPis_Leave() Handles mskNrPis.Leave
		Controlador.mskNrPis_Leave()
	End Sub
	Private Sub msknrRegistro_Leave() Handles msknrRegistro.Leave
		Controlador.msknrRegistro_Leave()
	End Sub
	Private Sub mskNrSecaoEleitoral_Leave() Handles mskNrSecaoEleitoral.Leave
		Controlador.mskNrSecaoEleitoral_Leave()
	End Sub
	Private Sub mskNrTituloEleitoral_Leave() Handles mskNrTituloEleitoral.Leave
		Controlador.mskNrTituloEleitoral_Leave()
	End Sub
	Private Sub mskNrZonaEleitoral_Leave() Handles mskNrZonaEleitoral.Leave
		Controlador.mskNrZonaEleitoral_Leave()
	End Sub
	Private Sub optCasamento_Leave() Handles optCasamento.Leave
		Controlador.optCasamento_Leave()
	End Sub
	Private Sub optCompleto_Leave() Handles optCompleto.Leave
		Controlador.optCompleto_Leave()
	End Sub
	Private Sub optFem_Leave() Handles optFem.Leave
		Controlador.optFem_Leave()
	End Sub
	Private Sub optMasc_Leave() Handles optMasc.Leave
		Controlador.optMasc_Leave()
	End Sub
	Private Sub optNascimento_Leave() Handles optNascimento.Leave
		Controlador.optNascimento_Leave()
	End Sub
	Private Sub optSimplificado_Leave() Handles optSimplificado.Leave
		Controlador.optSimplificado_Leave()
	End Sub
	Private Sub txtCategoriaReservista_Leave() Handles txtCategoriaReservista.Leave
		Controlador.txtCategoriaReservista_Leave()
	End Sub
	Private Sub txtCdCidadeCartReservista_Enter() Handles txtCdCidadeCartReservista.Enter
		Controlador.txtCdCidadeCartReservista_Enter()
	End Sub
	''' <summary>
	''' This KeyPress passes KeyAscii ByRef, as do those for txtCdCidadeLogradouro and
	''' txtCdCidadeTituloEleitoral. A change the controller makes is returned to the control.
	''' </summary>
	Private Sub txtCdCidadeCartReservista_KeyPress(ByRef KeyAscii As Short) Handles txtCdCidadeCartReservista.KeyPress
		Controlador.txtCdCidadeCartReservista_KeyPress(KeyAscii)
	End Sub
	Private Sub txtCdCidadeCartReservista_Leave() Handles txtCdCidadeCartReservista.Leave
		Controlador.txtCdCidadeCartReservista_Leave()
	End Sub
	Private Sub txtCdCidadeLogradouro_Enter() Handles txtCdCidadeLogradouro.Enter
		Controlador.txtCdCidadeLogradouro_Enter()
	End Sub
	Private Sub txtCdCidadeLogradouro_KeyPress(ByRef KeyAscii As Short) Handles txtCdCidadeLogradouro.KeyPress
		Controlador.txtCdCidadeLogradouro_KeyPress(KeyAscii)
	End Sub
	Private Sub txtCdCidadeLogradouro_Leave() Handles txtCdCidadeLogradouro.Leave
		Controlador.txtCdCidadeLogradouro_Leave()
	End Sub
	''' <summary>
	''' TxtCdCidadeNascimento's Leave is received by the controller method spelled
	''' txtCdCidadeNascimento_Leave.
	''' </summary>
	Private Sub txtCdCidadeNascimento_Leave() Handles TxtCdCidadeNascimento.Leave
		Controlador.txtCdCidadeNascimento_Leave()
	End Sub
	Private Sub txtCdCidadeTituloEleitoral_Enter() Handles txtCdCidadeTituloEleitoral.Enter
		Controlador.txtCdCidadeTituloEleitoral_Enter()
	End Sub
	Private Sub txtCdCidadeTituloEleitoral_KeyPress(ByRef KeyAscii As Short) Handles txtCdCidadeTituloEleitoral.KeyPress
		Controlador.txtCdCidadeTituloEleitoral_KeyPress(KeyAscii)
	End Sub
End Class
