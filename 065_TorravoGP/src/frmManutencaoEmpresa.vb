' The form declares its controls and hands nearly all of their behaviour to a single
' clrManutencaoEmpresa controller. On first access, the Controlador property builds the controller
' through CriaAssociaControlador, which copies references to the form's controls onto it. The
' controller is then cached in glfControlador. Every event handler below simply calls the
' controller method with the same name, so the controller's state is shared across all events of
' the form. Form_Load does its own work first (panel borders, panel heights and centring the
' warning panel) and only then calls the controller's Form_Load.
Option Explicit On
Partial Public Class frmManutencaoEmpresa
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrManutencaoEmpresa)

    ''' <summary>
    ''' These fields are declared WithEvents so that the Handles clauses below can attach to them.
    ''' If one of these fields is assigned a different control, its handlers move to the new
    ''' instance with it.
    ''' </summary>
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents cmbEsocialIsenta As SUControls.SUComboBox
    Public WithEvents cmbEsocialSiglaMinisterio As SUControls.SUComboBox
    Public WithEvents mskEsocialNumCertificado As SUControls.SUMask
    Public WithEvents mskEsocialNumProtocoloRenovacao As SUControls.SUMask
    Public WithEvents mskEsocialNumPagina As SUControls.SUMask
    Public WithEvents mskEsocialDataEmissao As SUControls.SUMask
    Public WithEvents mskEsocialDataValidade As SUControls.SUMask
    Public WithEvents mskEsocialDataRenovacao As SUControls.SUMask
    Public WithEvents mskEsocialDataPublicacao As SUControls.SUMask
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
    Public WithEvents txtNmAtividadeEconomicaPreponderante As SUControls.SUMask
    Public WithEvents mskCdAtividadeEconomicaPreponderante As SUControls.SUMask

#Region "SU_CodigoControleDinamico"
    ''' <summary>
    ''' The controller is created lazily. The first read builds it and stores it in glfControlador,
    ''' and every later read returns that same instance. Whichever comes first, Form_Load or some
    ''' earlier event, creates it.
    ''' </summary>
    Public ReadOnly Property Controlador As clrManutencaoEmpresa Implements SULibrary.ISUFormControlado(Of clrManutencaoEmpresa).Controlador
        Get
            ' The controller is built only while the cache is Nothing. That keeps the controller,
            ' and the control references it holds, to one instance for the life of the form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' This creates a controller bound to this form (Me) and gives it each control under a member
    ''' of the same name, so the controller reads and writes the UI directly. The function is public
    ''' and part of the interface, but calling it outside the property returns a new controller that
    ''' is not cached. Handlers would keep using the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrManutencaoEmpresa Implements SULibrary.ISUFormControlado(Of clrManutencaoEmpresa).CriaAssociaControlador
        Dim wControlador As clrManutencaoEmpresa = New clrManutencaoEmpresa(Me)

        ' Each assignment copies the reference the form field holds at this moment. If a form
        ' field is later pointed at another control, the controller's member keeps the old one.
        With wControlador
            ' The controller gets the same pnlAviso object that CentralizaPnlAviso positions on
            ' this form. Any show, hide or text change it makes therefore lands on the centred
            ' panel.
            .pnlAviso = pnlAviso
            .lblPnlAviso = lblPnlAviso
            .cmbEsocialIsenta = cmbEsocialIsenta
            .cmbEsocialSiglaMinisterio = cmbEsocialSiglaMinisterio
            .mskEsocialNumCertificado = mskEsocialNumCertificado
            .mskEsocialDataEmissao = mskEsocialDataEmissao
            .mskEsocialDataValidade = mskEsocialDataValidade
            .mskEsocialNumProtocoloRenovacao = mskEsocialNumProtocoloRenovacao
            .mskEsocialDataRenovacao = mskEsocialDataRenovacao
            .mskEsocialDataPublicacao = mskEsocialDataPublicacao
            .mskEsocialNumPagina = mskEsocialNumPagina
            .cboFichaRegistroPreenchimento = cboFichaRegistroPreenchimento
            .sbbButtonBar = sbbButtonBar
            .optFilial = optFilial
            .MsknrRegistroFichaInicial = MsknrRegistroFichaInicial
            .CboInCentralizaEmpresa = CboInCentralizaEmpresa
            .mskCdFilialRecFGTS = mskCdFilialRecFGTS
            .cboInOptanteSimples = cboInOptanteSimples
            .cboTpEmpresa = cboTpEmpresa
            .cboTpInscricao = cboTpInscricao
            .mskNrInscricao = mskNrInscricao
            .chkinAdtoLiquido = chkinAdtoLiquido
            .chkinPensaoCLT = chkinPensaoCLT
            .chkinPequenoPorte = chkinPequenoPorte
            .chkinPermiteFaltaAfastFerias = chkinPermiteFaltaAfastFerias
            .ChkinPermitePagtoFeriasAposIni = ChkinPermitePagtoFeriasAposIni
            .chkModuloResto = chkModuloResto
            .chkResto = chkResto
            .chkPermitirProgFeriasRetroativa = chkPermitirProgFeriasRetroativa
            .chkProvisao = chkProvisao
            .cmbEhEFR = cmbEhEFR
            .mskInscricaoEFR = mskInscricaoEFR
            .cmbEsocialClassificacaoTributaria = cmbEsocialClassificacaoTributaria
            .cmbEsocialConstrutora = cmbEsocialConstrutora
            .cmbEsocialCooperativa = cmbEsocialCooperativa
            .cmbEsocialDesoneracaoFolha = cmbEsocialDesoneracaoFolha
            .cmbEsocialPoder = cmbEsocialPoder
            .picTabs = picTabs
            .cmbEsocialRegistroEletronico = cmbEsocialRegistroEletronico
            .CmdConsultaFoto = CmdConsultaFoto
            .imgLogotipo = imgLogotipo
            .cmdExclui = cmdExclui
            .CmdGravaRenumera = CmdGravaRenumera
            .txtdsCustomizado = txtdsCustomizado
            .txtNmEmpresa = txtNmEmpresa
            .txtNaEmpresa = txtNaEmpresa
            .txtNmAtividadeEconomica = txtNmAtividadeEconomica
            .txtNmAtividadeEconomicaPreponderante = txtNmAtividadeEconomicaPreponderante
            .mskcdEvento = mskcdEvento
            .mskcdEventoOcorExame = mskcdEventoOcorExame
            .mskIndicadorFuncional = mskIndicadorFuncional
            .mskCdAtividadeSecundaria = mskCdAtividadeSecundaria
            .mskCdAtividadeEconomica = mskCdAtividadeEconomica
            .mskCdAtividadeEconomicaPreponderante = mskCdAtividadeEconomicaPreponderante
            .txtCdNaturezaJuridica = txtCdNaturezaJuridica
            .optGeral = optGeral
            .cboRegimeIr = cboRegimeIr
            .MskNrHabitantes = MskNrHabitantes
            .MskcdEventoExame = MskcdEventoExame
            .OptDevolucaoDesconto = OptDevolucaoDesconto
            .cboControlaVagas = cboControlaVagas
            .OptModulo10 = OptModulo10
            .txtdsPesosCalculoDigito = txtdsPesosCalculoDigito
            .mskEsocialSubteto = mskEsocialSubteto
            .picDadosGerais = picDadosGerais
            .OptModulo11 = OptModulo11
            .ckCtlrUnicoMatricula = ckCtlrUnicoMatricula
            .picCadastro = picCadastro
            .picLogotipo = picLogotipo
            .picInformacoesComplementaresEsocial = picInformacoesComplementaresEsocial
            .frmDV = frmDV
            .OptPelaDiferenca = OptPelaDiferenca
            .lbldtBloqueio = lbldtBloqueio
            .lbldtNBCASP = lbldtNBCASP
            ' A control the controller needs to reach must be added both here and as a member of
            ' clrManutencaoEmpresa. Declaring it on the form is not enough.
            .OcxInformacoesEnteFederativo = OcxInformacoesEnteFederativo
        End With

        Return wControlador
    End Function

#End Region

    ''' <summary>
    ''' From here on, each handler has no logic of its own. It reads Controlador, creating the
    ''' controller if needed, and calls the controller method of the same name.
    ''' </summary>
    Private Sub cboFichaRegistroPreenchimento_Click() Handles cboFichaRegistroPreenchimento.Click
        Controlador.cboFichaRegistroPreenchimento_Click()
    End Sub

    Private Sub cboFichaRegistroPreenchimento_Leave() Handles cboFichaRegistroPreenchimento.Leave
        Controlador.cboFichaRegistroPreenchimento_Leave()
    End Sub

    Private Sub CboInCentralizaEmpresa_Leave() Handles CboInCentralizaEmpresa.Leave
        Controlador.CboInCentralizaEmpresa_Leave()
    End Sub

    Private Sub cboInOptanteSimples_Leave() Handles cboInOptanteSimples.Leave
        Controlador.cboInOptanteSimples_Leave()
    End Sub

    Private Sub cboTpEmpresa_Leave() Handles cboTpEmpresa.Leave
        Controlador.cboTpEmpresa_Leave()
    End Sub

    Private Sub cboTpInscricao_Leave() Handles cboTpInscricao.Leave
        Controlador.cboTpInscricao_Leave()
    End Sub

    Private Sub chkinAdtoLiquido_Leave() Handles chkinAdtoLiquido.Leave
        Controlador.chkinAdtoLiquido_Leave()
    End Sub

    Private Sub chkinPensaoCLT_Leave() Handles chkinPensaoCLT.Leave
        Controlador.chkinPensaoCLT_Leave()
    End Sub

    Private Sub chkinPequenoPorte_Leave() Handles chkinPequenoPorte.Leave
        Controlador.chkinPequenoPorte_Leave()
    End Sub

    Private Sub chkinPermiteFaltaAfastFerias_Leave() Handles chkinPermiteFaltaAfastFerias.Leave
        Controlador.chkinPermiteFaltaAfastFerias_Leave()
    End Sub


    Private Sub ChkinPermitePagtoFeriasAposIni_Leave() Handles ChkinPermitePagtoFeriasAposIni.Leave
        Controlador.ChkinPermitePagtoFeriasAposIni_Leave()
    End Sub

    ''' <summary>
    ''' For chkModuloResto, chkResto, optFilial and optGeral, Click is forwarded, not Leave. The
    ''' controller is called as soon as the value changes, not when focus moves away.
    ''' </summary>
    Private Sub chkModuloResto_Click() Handles chkModuloResto.Click
        Controlador.chkModuloResto_Click()
    End Sub

    Private Sub chkPermitirProgFeriasRetroativa_Leave() Handles chkPermitirProgFeriasRetroativa.Leave
        Controlador.chkPermitirProgFeriasRetroativa_Leave()
    End Sub

    Private Sub chkProvisao_Leave() Handles chkProvisao.Leave
        Controlador.chkProvisao_Leave()
    End Sub

    Private Sub chkResto_Click() Handles chkResto.Click
        Controlador.chkResto_Click()
    End Sub

    Private Sub cmbEsocialClassificacaoTributaria_Leave() Handles cmbEsocialClassificacaoTributaria.Leave
        Controlador.cmbEsocialClassificacaoTributaria_Leave()
    End Sub

    Private Sub cmbEsocialConstrutora_Leave() Handles cmbEsocialConstrutora.Leave
        Controlador.cmbEsocialConstrutora_Leave()
    End Sub

    Private Sub cmbEsocialCooperativa_Leave() Handles cmbEsocialCooperativa.Leave
        Controlador.cmbEsocialCooperativa_Leave()
    End Sub

    Private Sub cmbEsocialDesoneracaoFolha_Leave() Handles cmbEsocialDesoneracaoFolha.Leave
        Controlador.cmbEsocialDesoneracaoFolha_Leave()
    End Sub

    ''' <summary>
    ''' cmbEsocialIsenta forwards both Click and Leave. The controller therefore sees one call when
    ''' the choice is made and another when focus leaves, in that order for a mouse selection
    ''' followed by a tab-out.
    ''' </summary>
    Private Sub cmbEsocialIsenta_Click() Handles cmbEsocialIsenta.Click
        Controlador.cmbEsocialIsenta_Click()
    End Sub


    Private Sub cmbEsocialIsenta_Leave() Handles cmbEsocialIsenta.Leave
        Controlador.cmbEsocialIsenta_Leave()
    End Sub

    Private Sub cmbEsocialPoder_Leave() Handles cmbEsocialPoder.Leave
        Controlador.cmbEsocialPoder_Leave()
    End Sub

    Private Sub cmbEsocialRegistroEletronico_Leave() Handles cmbEsocialRegistroEletronico.Leave
        Controlador.cmbEsocialRegistroEletronico_Leave()
    End Sub


    Private Sub cmbEsocialSiglaMinisterio_Leave() Handles cmbEsocialSiglaMinisterio.Leave
        Controlador.cmbEsocialSiglaMinisterio_Leave()
    End Sub

    Private Sub CmdConsultaFoto_Click() Handles CmdConsultaFoto.Click
        Controlador.CmdConsultaFoto_Click()
    End Sub

    Private Sub cmdExclui_Click() Handles cmdExclui.Click
        Controlador.cmdExclui_Click()
    End Sub

    Private Sub CmdGravaRenumera_Click() Handles CmdGravaRenumera.Click
        Controlador.CmdGravaRenumera_Click()
    End Sub

    ''' <summary>
    ''' Lookup-style masked fields forward ButtonClick, and most of them also forward KeyDown and
    ''' Leave. MskcdEventoExame and mskcdEventoOcorExame also forward Change. As a result, one field
    ''' can trigger several controller calls per edit.
    ''' </summary>
    Private Sub mskcdEvento_ButtonClick() Handles mskcdEvento.ButtonClick
        Controlador.mskcdEvento_ButtonClick()
    End Sub

    ''' <summary>
    ''' Change is forwarded on every edit of the text. Any work done in the controller method runs
    ''' once per keystroke or programmatic update.
    ''' </summary>
    Private Sub MskcdEventoExame_Change() Handles MskcdEventoExame.Change
        Controlador.MskcdEventoExame_Change()
    End Sub

    Private Sub MskcdEventoExame_ButtonClick() Handles MskcdEventoExame.ButtonClick
        Controlador.MskcdEventoExame_ButtonClick()
    End Sub

    Private Sub mskcdEventoOcorExame_Change() Handles mskcdEventoOcorExame.Change
        Controlador.mskcdEventoOcorExame_Change()
    End Sub

    Private Sub mskcdEventoOcorExame_ButtonClick() Handles mskcdEventoOcorExame.ButtonClick
        Controlador.mskcdEventoOcorExame_ButtonClick()
    End Sub

    Private Sub mskCdFilialRecFGTS_ButtonClick() Handles mskCdFilialRecFGTS.ButtonClick
        Controlador.mskCdFilialRecFGTS_ButtonClick()
    End Sub

    ''' <summary>
    ''' For each eSocial date field, the button click and the loss of focus are forwarded
    ''' separately. The controller handles the picker and the typed value through two different
    ''' methods.
    ''' </summary>
    Private Sub mskEsocialDataEmissao_ButtonClick() Handles mskEsocialDataEmissao.ButtonClick
        Controlador.mskEsocialDataEmissao_ButtonClick()
    End Sub


    Private Sub mskEsocialDataEmissao_Leave() Handles mskEsocialDataEmissao.Leave
        Controlador.mskEsocialDataEmissao_Leave()
    End Sub


    Private Sub mskEsocialDataPublicacao_ButtonClick() Handles mskEsocialDataPublicacao.ButtonClick
        Controlador.mskEsocialDataPublicacao_ButtonClick()
    End Sub

    Private Sub mskEsocialDataPublicacao_Leave() Handles mskEsocialDataPublicacao.Leave
        Controlador.mskEsocialDataPublicacao_Leave()
    End Sub

    Private Sub mskEsocialDataRenovacao_ButtonClick() Handles mskEsocialDataRenovacao.ButtonClick
        Controlador.mskEsocialDataRenovacao_ButtonClick()
    End Sub

    Private Sub mskEsocialDataRenovacao_Leave() Handles mskEsocialDataRenovacao.Leave
        Controlador.mskEsocialDataRenovacao_Leave()
    End Sub

    Private Sub mskEsocialDataValidade_ButtonClick() Handles mskEsocialDataValidade.ButtonClick
        Controlador.mskEsocialDataValidade_ButtonClick()
    End Sub

    Private Sub mskEsocialDataValidade_Leave() Handles mskEsocialDataValidade.Leave
        Controlador.mskEsocialDataValidade_Leave()
    End Sub

    Private Sub mskEsocialNumCertificado_Leave() Handles mskEsocialNumCertificado.Leave
        Controlador.mskEsocialNumCertificado_Leave()
    End Sub

    Private Sub mskEsocialNumPagina_Leave() Handles mskEsocialNumPagina.Leave
        Controlador.mskEsocialNumPagina_Leave()
    End Sub

    Private Sub mskEsocialSubteto_Leave() Handles mskEsocialSubteto.Leave
        Controlador.mskEsocialSubteto_Leave()
    End Sub

    Private Sub mskIndicadorFuncional_ButtonClick() Handles mskIndicadorFuncional.ButtonClick
        Controlador.mskIndicadorFuncional_ButtonClick()
    End Sub

    Private Sub mskIndicadorFuncional_Leave() Handles mskIndicadorFuncional.Leave
        Controlador.mskIndicadorFuncional_Leave()
    End Sub

    Private Sub mskInscricaoEFR_Leave() Handles mskInscricaoEFR.Leave
        Controlador.mskInscricaoEFR_Leave()
    End Sub

    Private Sub optFilial_Click() Handles optFilial.Click
        Controlador.optFilial_Click()
    End Sub

    Private Sub optGeral_Click() Handles optGeral.Click
        Controlador.optGeral_Click()
    End Sub

    ''' <summary>
    ''' The handler declares no parameters. VB's relaxed delegate binding lets it handle Paint
    ''' without taking the PaintEventArgs, so the controller is told a repaint happened but gets no
    ''' graphics or clip area.
    ''' </summary>
    Private Sub picDadosGerais_Paint() Handles picDadosGerais.Paint
        Controlador.picDadosGerais_Paint()
    End Sub

    ''' <summary>
    ''' PreviousTab is received ByRef and passed on ByRef. A value the controller assigns to it is
    ''' visible to the code that raised the event.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' Grava and Limpa are the button bar's named events and are forwarded one-to-one. Any other
    ''' button bar action arrives through OutrosEventos further down.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The order matters here. Borders and heights are set, and the warning panel is centred,
    ''' before the controller's Form_Load runs, so the controller sees the panels at their final
    ''' sizes.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load


        'Remove a borda dos picts
        picCadastro.BorderStyle = 0
        ' A BorderStyle of 0 removes the border. The same setting is applied to all four tab
        ' panels.
        picDadosGerais.BorderStyle = 0
        picLogotipo.BorderStyle = 0
        picInformacoesComplementaresEsocial.BorderStyle = 0


        'é preciso setar a altura, pois no costruct se a exibição for feita de forma modal, as propriedades do processo
        'delegado se perdem...
        picDadosGerais.Height = 7300
        picCadastro.Height = 6795
        picLogotipo.Height = 6795
        picInformacoesComplementaresEsocial.Height = 6990

        ' The tab container is made taller than the tallest panel (7850 against 7300 for
        ' picDadosGerais) so that it can enclose the panels set above.
        picTabs.Height = 7850

        ' Centring is done once, from the form's size at load time. Nothing in this form repeats
        ' it on resize.
        CentralizaPnlAviso()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' This centres pnlAviso on the form. For example, a form 9000 wide with a panel 3000 wide
    ''' gives Left = (9000 - 3000) / 2 = 3000. The "/" operator is floating-point division, so an
    ''' odd difference yields a half that is converted when it is assigned.
    ''' </summary>
    Private Sub CentralizaPnlAviso()
        pnlAviso.Left = (Me.Width - pnlAviso.Width) / 2
        pnlAviso.Top = (Me.Height - pnlAviso.Height) / 2
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef. Whatever value the controller leaves in it is what the Unload raiser
    ''' reads once this handler returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdAtividadeSecundaria_Leave() Handles mskCdAtividadeSecundaria.Leave
        Controlador.mskCdAtividadeSecundaria_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef. The controller can change or clear the key, and the
    ''' raising control sees that change.
    ''' </summary>
    Private Sub mskcdEvento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdEvento.KeyDown
        Controlador.mskcdEvento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdEvento_Leave() Handles mskcdEvento.Leave
        Controlador.mskcdEvento_Leave()
    End Sub

    Private Sub MskcdEventoExame_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MskcdEventoExame.KeyDown
        Controlador.MskcdEventoExame_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub MskcdEventoExame_Leave() Handles MskcdEventoExame.Leave
        Controlador.MskcdEventoExame_Leave()
    End Sub

    Private Sub mskcdEventoOcorExame_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdEventoOcorExame.KeyDown
        Controlador.mskcdEventoOcorExame_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdEventoOcorExame_Leave() Handles mskcdEventoOcorExame.Leave
        Controlador.mskcdEventoOcorExame_Leave()
    End Sub

    Private Sub mskCdFilialRecFGTS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdFilialRecFGTS.KeyDown
        Controlador.mskCdFilialRecFGTS_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskCdFilialRecFGTS_Leave() Handles mskCdFilialRecFGTS.Leave
        Controlador.mskCdFilialRecFGTS_Leave()
    End Sub

    ''' <summary>
    ''' The handler is spelled msknrInscricao while the control is mskNrInscricao. VB identifiers
    ''' are case-insensitive, so the Handles clause still binds.
    ''' </summary>
    Private Sub msknrInscricao_Leave() Handles mskNrInscricao.Leave
        Controlador.msknrInscricao_Leave()
    End Sub

    Private Sub OptDevolucaoDesconto_Leave() Handles OptDevolucaoDesconto.Leave
        Controlador.OptDevolucaoDesconto_Leave()
    End Sub

    Private Sub optFilial_Leave() Handles optFilial.Leave
        Controlador.optFilial_Leave()
    End Sub

    Private Sub optGeral_Leave() Handles optGeral.Leave
        Controlador.optGeral_Leave()
    End Sub

    Private Sub OptModulo10_Leave() Handles OptModulo10.Leave
        Controlador.OptModulo10_Leave()
    End Sub

    ''' <summary>
    ''' OptModulo11 is the only control in this form that forwards Enter, so the controller is
    ''' notified when focus arrives there as well as when it leaves.
    ''' </summary>
    Private Sub OptModulo11_Enter() Handles OptModulo11.Enter
        Controlador.OptModulo11_Enter()
    End Sub

    Private Sub OptModulo11_Leave() Handles OptModulo11.Leave
        Controlador.OptModulo11_Leave()
    End Sub

    Private Sub OptPelaDiferenca_Leave() Handles OptPelaDiferenca.Leave
        Controlador.OptPelaDiferenca_Leave()
    End Sub

    ''' <summary>
    ''' parEvento names which extra button bar action fired. It is passed ByVal, so the controller
    ''' cannot change it for the raiser.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so the controller can replace or clear the typed character before
    ''' the field uses it.
    ''' </summary>
    Private Sub txtCdNaturezaJuridica_KeyPress(ByRef KeyAscii As Short) Handles txtCdNaturezaJuridica.KeyPress
        Controlador.txtCdNaturezaJuridica_KeyPress(KeyAscii)
    End Sub

    Private Sub txtCdNaturezaJuridica_Leave() Handles txtCdNaturezaJuridica.Leave
        Controlador.txtCdNaturezaJuridica_Leave()
    End Sub

    Private Sub txtdsCustomizado_Leave() Handles txtdsCustomizado.Leave
        Controlador.txtdsCustomizado_Leave()
    End Sub

    Private Sub txtNaEmpresa_Leave() Handles txtNaEmpresa.Leave
        Controlador.txtNaEmpresa_Leave()
    End Sub

    Private Sub txtNmAtividadeEconomica_Leave() Handles txtNmAtividadeEconomica.Leave
        Controlador.txtNmAtividadeEconomica_Leave()
    End Sub

    Private Sub txtNmAtividadeEconomicaPreponderante_Leave() Handles txtNmAtividadeEconomicaPreponderante.Leave
        Controlador.txtNmAtividadeEconomicaPreponderante_Leave()
    End Sub

    Private Sub txtNmEmpresa_Leave() Handles txtNmEmpresa.Leave
        Controlador.txtNmEmpresa_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both passed ByRef. Values the controller sets in them go back to
    ''' picTabs when this handler returns.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    ''' <summary>
    ''' This is the only handler here with the standard (sender, e) signature. Both arguments go to
    ''' the controller unchanged, so it can tell which combo raised the event.
    ''' </summary>
    Private Sub cmbEhEFR_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbEhEFR.SelectedIndexChanged
        Controlador.cmbEhEFR_SelectedIndexChanged(sender, e)
    End Sub

End Class
