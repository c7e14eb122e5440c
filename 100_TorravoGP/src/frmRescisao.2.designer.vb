Partial Public Class frmRescisao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRescisao)

    Public WithEvents cmdFoco As SUControls.SUCommandButton
    Public WithEvents cmd_4 As SUControls.SUCommandButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents cmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tabRescisao As SUControls.SUTab
    Public WithEvents fraGuiaGeral As SUControls.SUFrameNoBorder
    Public WithEvents txtDsObservacao As SUControls.SUMask
    Public WithEvents txtNrProcTrab As SUControls.SUMask
    Public WithEvents CboTipoCOntrato As SUControls.SUComboBox
    Public WithEvents chkinSemPagtoFer13s As SUControls.SUCheckBox
    Public WithEvents chkinFGTSAntGRFP As SUControls.SUCheckBox
    Public WithEvents chkinSaldoSalario As SUControls.SUCheckBox
    Public WithEvents chkinSaldoSalarioAnalitico As SUControls.SUCheckBox
    Public WithEvents chkInPagtoJuntoFolha As SUControls.SUCheckBox
    Public WithEvents cmbTipoAvisoPrevio As SUControls.SUComboBox
    Public WithEvents chkInPagaDiaDesligamento As SUControls.SUCheckBox
    Public WithEvents chkInRecolheGRFP As SUControls.SUCheckBox
    Public WithEvents mskPerPensaoTRCT As SUControls.SUMask
    Public WithEvents cmdAtoLegal_000 As SUControls.SUFocusButton
    Public WithEvents mskdtEmissaoTermo As SUControls.SUMask
    Public WithEvents mskDtRescComplementar As SUControls.SUMask
    Public WithEvents MskCdVinculoEmpregaticio As SUControls.SUMask
    Public WithEvents mskDtPagto As SUControls.SUMask
    Public WithEvents mskDtDesligamento As SUControls.SUMask
    Public WithEvents mskdtSaldoSalario As SUControls.SUMask
    Public WithEvents mskNrDiasAvisoPrevio As SUControls.SUMask
    Public WithEvents mskPerPensaoFGTS As SUControls.SUMask
    Public WithEvents OcxNrDiasAdicTrabalhados As SUControls.SUMask
    Public WithEvents mskCdDesligamento As SUControls.SUMask
    Public WithEvents txtNrIdeRecPgto As SUControls.SUMask
    Public WithEvents mskDtAposentadoria As SUControls.SUMask
    Public WithEvents mskcdTipoAposentadoria As SUControls.SUMask
    Public WithEvents cmdAtoLegal_001 As SUControls.SUFocusButton
    Public WithEvents cmdExameTox As SUControls.SUFocuslessButton
    Public WithEvents LblAnosTrabalhados As SUControls.SULabel
    Public WithEvents lblMesesIndenizado As SUControls.SULabel
    Public WithEvents lblPeriodoServico As SUControls.SULabel
    Public WithEvents lblMeses As SUControls.SULabel
    Public WithEvents lblDtAvisoPrevio As SUControls.SULabel
    Public WithEvents fraGuiaFeriasVencidas As SUControls.SUFrameNoBorder
    Public WithEvents chkInPagtoFeriasDobro As SUControls.SUCheckBox
    Public WithEvents chkinFerias_000 As SUControls.SUCheckBox
    Public WithEvents fraFerias_000 As SUControls.SUFrame
    Public WithEvents mskDiasAbonadosAus_000 As SUControls.SUMask
    Public WithEvents mskDiasAbonadosAfa_000 As SUControls.SUMask
    Public WithEvents mskDiasSemRemun_000 As SUControls.SUMask
    Public WithEvents lblnrTotalDiasVencidos_000 As SUControls.SULabel
    Public WithEvents lblDiasAdquiridos_000 As SUControls.SULabel
    Public WithEvents lblPeriodo_000 As SUControls.SULabel
    Public WithEvents lblTipoFerias_000 As SUControls.SULabel
    Public WithEvents lblDiasFerias_000 As SUControls.SULabel
    Public WithEvents lblMesesTrabalhados_000 As SUControls.SULabel
    Public WithEvents lblDiasConcedidos_000 As SUControls.SULabel
    Public WithEvents lblSaldoFerias_000 As SUControls.SULabel
    Public WithEvents lblDiasAusencia_000 As SUControls.SULabel
    Public WithEvents lblDiasPerdidosAus_000 As SUControls.SULabel
    Public WithEvents lblDiasAfastamento_000 As SUControls.SULabel
    Public WithEvents lblDiasPerdidosAfa_000 As SUControls.SULabel
    Public WithEvents fraGuiaFeriasProporcionais As SUControls.SUFrameNoBorder
    Public WithEvents chkinFerias_001 As SUControls.SUCheckBox
    Public WithEvents fraFerias_001 As SUControls.SUFrame
    Public WithEvents mskDiasAbonadosAus_001 As SUControls.SUMask
    Public WithEvents mskDiasAbonadosAfa_001 As SUControls.SUMask
    Public WithEvents mskDiasSemRemun_001 As SUControls.SUMask
    Public WithEvents lblDiasPerdidosAfa_001 As SUControls.SULabel
    Public WithEvents lblDiasAfastamento_001 As SUControls.SULabel
    Public WithEvents lblDiasPerdidosAus_001 As SUControls.SULabel
    Public WithEvents lblDiasAusencia_001 As SUControls.SULabel
    Public WithEvents lblSaldoFerias_001 As SUControls.SULabel
    Public WithEvents lblDiasConcedidos_001 As SUControls.SULabel
    Public WithEvents lblMesesTrabalhados_001 As SUControls.SULabel
    Public WithEvents lblDiasFerias_001 As SUControls.SULabel
    Public WithEvents lblTipoFerias_001 As SUControls.SULabel
    Public WithEvents lblPeriodo_001 As SUControls.SULabel
    Public WithEvents lblDiasAdquiridos_001 As SUControls.SULabel
    Public WithEvents lblnrTotalDiasVencidos_001 As SUControls.SULabel
    Public WithEvents fraGuia13Salario As SUControls.SUFrameNoBorder
    Public WithEvents chkin13Salario As SUControls.SUCheckBox
    Public WithEvents frm13Salario As SUControls.SUFrame
    Public WithEvents mskAvosAbonados As SUControls.SUMask
    Public WithEvents lblAvosPerdidos As SUControls.SULabel
    Public WithEvents lblSaldo13s As SUControls.SULabel
    Public WithEvents lblAvosComplemento As SUControls.SULabel
    Public WithEvents lblMeses13s As SUControls.SULabel
    Public WithEvents lblPeriodo13s As SUControls.SULabel
    Public WithEvents lblAvosTrabalhados As SUControls.SULabel
    Public WithEvents lblnrAvosProjetados As SUControls.SULabel
    Public WithEvents fraGuia14Salario As SUControls.SUFrameNoBorder
    Public WithEvents chkin14Salario As SUControls.SUCheckBox
    Public WithEvents frm14Salario As SUControls.SUFrame
    Public WithEvents msknrAvosAbonados14 As SUControls.SUMask
    Public WithEvents lblAvosPerdidos14s As SUControls.SULabel
    Public WithEvents lblSaldo14s As SUControls.SULabel
    Public WithEvents lblMeses14s As SUControls.SULabel
    Public WithEvents lblPeriodo14s As SUControls.SULabel
    Public WithEvents lblAvosTrabalhados14s As SUControls.SULabel
    Public WithEvents fraGuiaRescisaoComplementar As SUControls.SUFrameNoBorder
    Public WithEvents chkIdPagamentoMovimentacaoV3 As SUControls.SUCheckBox
    Public WithEvents mskdtCompetenciaRescComp As SUControls.SUMask
    Public WithEvents mskdtPagamentoRescComp As SUControls.SUMask
    Public WithEvents lblDsCargo As SUControls.SULabel
    Public WithEvents lblDsFilial As SUControls.SULabel
    Public WithEvents lblDtAdmissao As SUControls.SULabel

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property Controlador() As clrRescisao Implements SULibrary.ISUFormControlado(Of clrRescisao).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrRescisao Implements SULibrary.ISUFormControlado(Of clrRescisao).CriaAssociaControlador
        Return New clrRescisao(Me) With {
                                    .mskDtDesligamento = mskDtDesligamento,
                                    .mskdtCompetenciaRescComp = mskdtCompetenciaRescComp,
                                    .mskSqContrato = mskSqContrato,
                                    .CboTipoCOntrato = CboTipoCOntrato,
                                    .mskDtPagto = mskDtPagto,
                                    .OcxNrDiasAdicTrabalhados = OcxNrDiasAdicTrabalhados,
                                    .LblAnosTrabalhados = LblAnosTrabalhados,
                                    .mskPerPensaoFGTS = mskPerPensaoFGTS,
                                    .mskPerPensaoTRCT = mskPerPensaoTRCT,
                                    .chkInPagtoJuntoFolha = chkInPagtoJuntoFolha,
                                    .mskDtRescComplementar = mskDtRescComplementar,
                                    .tabRescisao = tabRescisao,
                                    .mskdtEmissaoTermo = mskdtEmissaoTermo,
                                    .mskCdDesligamento = mskCdDesligamento,
                                    .chkinFGTSAntGRFP = chkinFGTSAntGRFP,
                                    .cmbTipoAvisoPrevio = cmbTipoAvisoPrevio,
                                    .mskNrDiasAvisoPrevio = mskNrDiasAvisoPrevio,
                                    .mskDtAposentadoria = mskDtAposentadoria,
                                    .mskcdTipoAposentadoria = mskcdTipoAposentadoria,
                                    .chkinFerias_000 = chkinFerias_000,
                                    .mskDiasSemRemun_000 = mskDiasSemRemun_000,
                                    .chkinFerias_001 = chkinFerias_001,
                                    .mskDiasSemRemun_001 = mskDiasSemRemun_001,
                                    .txtNmFuncionario = txtNmFuncionario,
                                    .txtCdMatricula = txtCdMatricula,
                                    .lblDtAvisoPrevio = lblDtAvisoPrevio,
                                    .mskdtSaldoSalario = mskdtSaldoSalario,
                                    .lblMesesIndenizado = lblMesesIndenizado,
                                    .lblPeriodoServico = lblPeriodoServico,
                                    .lblMeses = lblMeses,
                                    .frm14Salario = frm14Salario,
                                    .chkin14Salario = chkin14Salario,
                                    .lblPeriodo14s = lblPeriodo14s,
                                    .lblMeses14s = lblMeses14s,
                                    .lblAvosTrabalhados14s = lblAvosTrabalhados14s,
                                    .lblAvosPerdidos14s = lblAvosPerdidos14s,
                                    .mskAvosAbonados = mskAvosAbonados,
                                    .msknrAvosAbonados14 = msknrAvosAbonados14,
                                    .lblSaldo14s = lblSaldo14s,
                                    .chkIdPagamentoMovimentacaoV3 = chkIdPagamentoMovimentacaoV3,
                                    .chkin13Salario = chkin13Salario,
                                    .frm13Salario = frm13Salario,
                                    .chkInPagaDiaDesligamento = chkInPagaDiaDesligamento,
                                    .lblDtAdmissao = lblDtAdmissao,
                                    .chkInPagtoFeriasDobro = chkInPagtoFeriasDobro,
                                    .chkInRecolheGRFP = chkInRecolheGRFP,
                                    .chkinSaldoSalario = chkinSaldoSalario,
                                    .chkinSaldoSalarioAnalitico = chkinSaldoSalarioAnalitico,
                                    .chkinSemPagtoFer13s = chkinSemPagtoFer13s,
                                    .sbbButtonBar = sbbButtonBar,
                                    .cmdExameTox = cmdExameTox,
                                    .cmdFoco = cmdFoco,
                                    .cmdAtoLegal_001 = cmdAtoLegal_001,
                                    .mskdtPagamentoRescComp = mskdtPagamentoRescComp,
                                    .MskCdVinculoEmpregaticio = MskCdVinculoEmpregaticio,
                                    .cmdBotaoConsultaEspecifica = cmdBotaoConsultaEspecifica,
                                    .txtNrProcTrab = txtNrProcTrab,
                                    .fraGuiaGeral = fraGuiaGeral,
                                    .cmd_4 = cmd_4,
                                    .cmdAtoLegal_000 = cmdAtoLegal_000,
                                    .fraGuiaFeriasVencidas = fraGuiaFeriasVencidas,
                                    .fraGuiaFeriasProporcionais = fraGuiaFeriasProporcionais,
                                    .fraGuia13Salario = fraGuia13Salario,
                                    .fraGuia14Salario = fraGuia14Salario,
                                    .fraGuiaRescisaoComplementar = fraGuiaRescisaoComplementar,
                                    .fraFerias_000 = fraFerias_000,
                                    .fraFerias_001 = fraFerias_001,
                                    .lblAvosTrabalhados = lblAvosTrabalhados,
                                    .txtNrIdeRecPgto = txtNrIdeRecPgto,
                                    .txtDsObservacao = txtDsObservacao,
                                    .lblDsFilial = lblDsFilial,
                                    .lblDsCargo = lblDsCargo,
                                    .lblPeriodo13s = lblPeriodo13s,
                                    .lblMeses13s = lblMeses13s,
                                    .lblAvosComplemento = lblAvosComplemento,
                                    .lblAvosPerdidos = lblAvosPerdidos,
                                    .lblnrAvosProjetados = lblnrAvosProjetados,
                                    .lblSaldo13s = lblSaldo13s,
                                    .lblTipoFerias_000 = lblTipoFerias_000,
                                    .lblnrTotalDiasVencidos_000 = lblnrTotalDiasVencidos_000,
                                    .lblDiasAdquiridos_000 = lblDiasAdquiridos_000,
                                    .mskDiasAbonadosAfa_000 = mskDiasAbonadosAfa_000,
                                    .mskDiasAbonadosAus_000 = mskDiasAbonadosAus_000,
                                    .lblPeriodo_000 = lblPeriodo_000,
                                    .lblDiasFerias_000 = lblDiasFerias_000,
                                    .lblMesesTrabalhados_000 = lblMesesTrabalhados_000,
                                    .lblDiasConcedidos_000 = lblDiasConcedidos_000,
                                    .lblSaldoFerias_000 = lblSaldoFerias_000,
                                    .lblDiasAusencia_000 = lblDiasAusencia_000,
                                    .lblDiasPerdidosAus_000 = lblDiasPerdidosAus_000,
                                    .lblDiasAfastamento_000 = lblDiasAfastamento_000,
                                    .lblDiasPerdidosAfa_000 = lblDiasPerdidosAfa_000,
                                    .lblTipoFerias_001 = lblTipoFerias_001,
                                    .lblnrTotalDiasVencidos_001 = lblnrTotalDiasVencidos_001,
                                    .lblDiasAdquiridos_001 = lblDiasAdquiridos_001,
                                    .mskDiasAbonadosAfa_001 = mskDiasAbonadosAfa_001,
                                    .mskDiasAbonadosAus_001 = mskDiasAbonadosAus_001,
                                    .lblPeriodo_001 = lblPeriodo_001,
                                    .lblDiasFerias_001 = lblDiasFerias_001,
                                    .lblMesesTrabalhados_001 = lblMesesTrabalhados_001,
                                    .lblDiasConcedidos_001 = lblDiasConcedidos_001,
                                    .lblSaldoFerias_001 = lblSaldoFerias_001,
                                    .lblDiasAusencia_001 = lblDiasAusencia_001,
                                    .lblDiasPerdidosAus_001 = lblDiasPerdidosAus_001,
                                    .lblDiasAfastamento_001 = lblDiasAfastamento_001,
                                    .lblDiasPerdidosAfa_001 = lblDiasPerdidosAfa_001,
                                    .SuTabAssist4 = SuTabAssist4,
                                    .SuTabAssist5 = SuTabAssist5,
                                    .SuMaskGambiarraReceberFoco = SuMaskGambiarraReceberFoco
                                    }
    End Function


    Private Sub CboTipoCOntrato_Enter() Handles CboTipoCOntrato.Enter
        Controlador.CboTipoCOntrato_Enter()
    End Sub

    Private Sub CboTipoCOntrato_Leave() Handles CboTipoCOntrato.Leave
        Controlador.CboTipoCOntrato_Leave()
    End Sub

    Private Sub chkIdPagamentoMovimentacaoV3_Enter() Handles chkIdPagamentoMovimentacaoV3.Enter
        Controlador.chkIdPagamentoMovimentacaoV3_Enter()
    End Sub

    Private Sub chkIdPagamentoMovimentacaoV3_Leave() Handles chkIdPagamentoMovimentacaoV3.Leave
        Controlador.chkIdPagamentoMovimentacaoV3_Leave()
    End Sub

    Private Sub chkin13Salario_Click() Handles chkin13Salario.Click
        Controlador.chkin13Salario_Click()
    End Sub

    Private Sub chkin13Salario_Enter() Handles chkin13Salario.Enter
        Controlador.chkin13Salario_Enter()
    End Sub

    Private Sub chkin13Salario_Leave() Handles chkin13Salario.Leave
        Controlador.chkin13Salario_Leave()
    End Sub

    Private Sub chkin14Salario_Click() Handles chkin14Salario.Click
        Controlador.chkin14Salario_Click()
    End Sub

    Private Sub chkin14Salario_Enter() Handles chkin14Salario.Enter
        Controlador.chkin14Salario_Enter()
    End Sub

    Private Sub chkin14Salario_Leave() Handles chkin14Salario.Leave
        Controlador.chkin14Salario_Leave()
    End Sub

    Private Sub chkinFGTSAntGRFP_Enter() Handles chkinFGTSAntGRFP.Enter
        Controlador.chkinFGTSAntGRFP_Enter()
    End Sub

    Private Sub chkinFGTSAntGRFP_Leave() Handles chkinFGTSAntGRFP.Leave
        Controlador.chkinFGTSAntGRFP_Leave()
    End Sub

    Private Sub chkInPagaDiaDesligamento_Enter() Handles chkInPagaDiaDesligamento.Enter
        Controlador.chkInPagaDiaDesligamento_Enter()
    End Sub

    Private Sub chkInPagaDiaDesligamento_Leave() Handles chkInPagaDiaDesligamento.Leave
        Controlador.chkInPagaDiaDesligamento_Leave()
    End Sub

    Private Sub chkInPagtoFeriasDobro_Leave() Handles chkInPagtoFeriasDobro.Leave
        Controlador.chkInPagtoFeriasDobro_Leave()
    End Sub

    Private Sub chkInPagtoJuntoFolha_Enter() Handles chkInPagtoJuntoFolha.Enter
        Controlador.chkInPagtoJuntoFolha_Enter()
    End Sub

    Private Sub chkInPagtoJuntoFolha_Leave() Handles chkInPagtoJuntoFolha.Leave
        Controlador.chkInPagtoJuntoFolha_Leave()
    End Sub

    Private Sub chkInRecolheGRFP_Click() Handles chkInRecolheGRFP.Click
        Controlador.chkInRecolheGRFP_Click()
    End Sub

    Private Sub chkInRecolheGRFP_Enter() Handles chkInRecolheGRFP.Enter
        Controlador.chkInRecolheGRFP_Enter()
    End Sub

    Private Sub chkInRecolheGRFP_Leave() Handles chkInRecolheGRFP.Leave
        Controlador.chkInRecolheGRFP_Leave()
    End Sub

    Private Sub chkinSaldoSalario_Click() Handles chkinSaldoSalario.Click
        Controlador.chkinSaldoSalario_Click()
    End Sub

    Private Sub chkinSaldoSalario_Enter() Handles chkinSaldoSalario.Enter
        Controlador.chkinSaldoSalario_Enter()
    End Sub

    Private Sub chkinSaldoSalario_Leave() Handles chkinSaldoSalario.Leave
        Controlador.chkinSaldoSalario_Leave()
    End Sub

    Private Sub chkinSaldoSalarioAnalitico_Click() Handles chkinSaldoSalarioAnalitico.Click
        Controlador.chkinSaldoSalarioAnalitico_Click()
    End Sub

    Private Sub chkinSaldoSalarioAnalitico_Enter() Handles chkinSaldoSalarioAnalitico.Enter
        Controlador.chkinSaldoSalarioAnalitico_Enter()
    End Sub

    Private Sub chkinSaldoSalarioAnalitico_Leave() Handles chkinSaldoSalarioAnalitico.Leave
        Controlador.chkinSaldoSalarioAnalitico_Leave()
    End Sub

    Private Sub chkinSemPagtoFer13s_Enter() Handles chkinSemPagtoFer13s.Enter
        Controlador.chkinSemPagtoFer13s_Enter()
    End Sub

    Private Sub chkinSemPagtoFer13s_Leave() Handles chkinSemPagtoFer13s.Leave
        Controlador.chkinSemPagtoFer13s_Leave()
    End Sub

    Private Sub cmbTipoAvisoPrevio_DropDown() Handles cmbTipoAvisoPrevio.DropDown
        Controlador.cmbTipoAvisoPrevio_DropDown()
    End Sub

    Private Sub cmbTipoAvisoPrevio_Enter() Handles cmbTipoAvisoPrevio.Enter
        Controlador.cmbTipoAvisoPrevio_Enter()
    End Sub

    Private Sub cmbTipoAvisoPrevio_Leave() Handles cmbTipoAvisoPrevio.Leave
        Controlador.cmbTipoAvisoPrevio_Leave()
    End Sub

    Private Sub cmdExameTox_Click() Handles cmdExameTox.Click
        Controlador.cmdExameTox_Click()
    End Sub

    Private Sub cmdFoco_Leave() Handles cmdFoco.Leave
        Controlador.cmdFoco_Leave()
    End Sub

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskAvosAbonados_Enter() Handles mskAvosAbonados.Enter
        Controlador.mskAvosAbonados_Enter()
    End Sub

    Private Sub mskCdDesligamento_Enter() Handles mskCdDesligamento.Enter
        Controlador.mskCdDesligamento_Enter()
    End Sub

    Private Sub mskcdTipoAposentadoria_ButtonClick() Handles mskcdTipoAposentadoria.ButtonClick
        Controlador.mskcdTipoAposentadoria_ButtonClick()
    End Sub

    Private Sub mskcdTipoAposentadoria_Leave() Handles mskcdTipoAposentadoria.Leave
        Controlador.mskcdTipoAposentadoria_Leave()
    End Sub

    Private Sub MskCdVinculoEmpregaticio_Enter() Handles MskCdVinculoEmpregaticio.Enter
        Controlador.MskCdVinculoEmpregaticio_Enter()
    End Sub

    Private Sub mskDtAposentadoria_Leave() Handles mskDtAposentadoria.Leave
        Controlador.mskDtAposentadoria_Leave()
    End Sub

    Private Sub mskdtCompetenciaRescComp_ButtonClick() Handles mskdtCompetenciaRescComp.ButtonClick
        Controlador.mskdtCompetenciaRescComp_ButtonClick()
    End Sub

    Private Sub mskdtCompetenciaRescComp_Enter() Handles mskdtCompetenciaRescComp.Enter
        Controlador.mskdtCompetenciaRescComp_Enter()
    End Sub

    Private Sub mskdtCompetenciaRescComp_Leave() Handles mskdtCompetenciaRescComp.Leave
        Controlador.mskdtCompetenciaRescComp_Leave()
    End Sub

    Private Sub mskdtEmissaoTermo_Enter() Handles mskdtEmissaoTermo.Enter
        Controlador.mskdtEmissaoTermo_Enter()
    End Sub

    Private Sub mskdtPagamentoRescComp_ButtonClick() Handles mskdtPagamentoRescComp.ButtonClick
        Controlador.mskdtPagamentoRescComp_ButtonClick()
    End Sub

    Private Sub mskdtPagamentoRescComp_Enter() Handles mskdtPagamentoRescComp.Enter
        Controlador.mskdtPagamentoRescComp_Enter()
    End Sub

    Private Sub mskdtPagamentoRescComp_Leave() Handles mskdtPagamentoRescComp.Leave
        Controlador.mskdtPagamentoRescComp_Leave()
    End Sub

    Private Sub mskDtPagto_Enter() Handles mskDtPagto.Enter
        Controlador.mskDtPagto_Enter()
    End Sub

    Private Sub mskdtSaldoSalario_Leave() Handles mskdtSaldoSalario.Leave
        Controlador.mskdtSaldoSalario_Leave()
    End Sub

    Private Sub msknrAvosAbonados14_Enter() Handles msknrAvosAbonados14.Enter
        Controlador.msknrAvosAbonados14_Enter()
    End Sub

    Private Sub msknrAvosAbonados14_Leave() Handles msknrAvosAbonados14.Leave
        Controlador.msknrAvosAbonados14_Leave()
    End Sub

    Private Sub mskNrDiasAvisoPrevio_Enter() Handles mskNrDiasAvisoPrevio.Enter
        Controlador.mskNrDiasAvisoPrevio_Enter()
    End Sub

    Private Sub mskPerPensaoFGTS_Enter() Handles mskPerPensaoFGTS.Enter
        Controlador.mskPerPensaoFGTS_Enter()
    End Sub

    Private Sub mskPerPensaoFGTS_Leave() Handles mskPerPensaoFGTS.Leave
        Controlador.mskPerPensaoFGTS_Leave()
    End Sub

    Private Sub mskPerPensaoTRCT_Enter() Handles mskPerPensaoTRCT.Enter
        Controlador.mskPerPensaoTRCT_Enter()
    End Sub

    Private Sub mskPerPensaoTRCT_Leave() Handles mskPerPensaoTRCT.Leave
        Controlador.mskPerPensaoTRCT_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles cmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub OcxNrDiasAdicTrabalhados_Enter() Handles OcxNrDiasAdicTrabalhados.Enter
        Controlador.OcxNrDiasAdicTrabalhados_Enter()
    End Sub

    Private Sub OcxNrDiasAdicTrabalhados_Leave() Handles OcxNrDiasAdicTrabalhados.Leave
        Controlador.OcxNrDiasAdicTrabalhados_Leave()
    End Sub

    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Controlador.sbbButtonBar_Leave()
    End Sub

    Private Sub tabRescisao_Click(ByRef PreviousTab As Short) Handles tabRescisao.Click
        Controlador.tabRescisao_Click(PreviousTab)
    End Sub

    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Controlador.txtCdMatricula_ButtonClick()
    End Sub

    Private Sub mskDtDesligamento_ButtonClick() Handles mskDtDesligamento.ButtonClick
        Controlador.mskDtDesligamento_ButtonClick()
    End Sub

    Private Sub mskDtPagto_ButtonClick() Handles mskDtPagto.ButtonClick
        Controlador.mskDtPagto_ButtonClick()
    End Sub

    Private Sub mskCdDesligamento_ButtonClick() Handles mskCdDesligamento.ButtonClick
        Controlador.mskCdDesligamento_ButtonClick()
    End Sub



    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskAvosAbonados_Leave() Handles mskAvosAbonados.Leave
        Controlador.mskAvosAbonados_Leave()
    End Sub

    Private Sub mskcddesligamento_Leave() Handles mskCdDesligamento.Leave
        Controlador.mskcddesligamento_Leave()
    End Sub

    Private Sub mskDtDesligamento_Enter() Handles mskDtDesligamento.Enter
        Controlador.mskDtDesligamento_Enter()
    End Sub

    Private Sub mskDtDesligamento_Leave() Handles mskDtDesligamento.Leave
        Controlador.mskDtDesligamento_Leave()
    End Sub

    Private Sub mskdtEmissaoTermo_Leave() Handles mskdtEmissaoTermo.Leave
        Controlador.mskdtEmissaoTermo_Leave()
    End Sub

    Private Sub mskDtPagto_Leave() Handles mskDtPagto.Leave
        Controlador.mskDtPagto_Leave()
    End Sub

    Private Sub mskDtRescComplementar_Leave() Handles mskDtRescComplementar.Leave
        Controlador.mskDtRescComplementar_Leave()
    End Sub

    Private Sub msknrDiasAvisoPrevio_Leave() Handles mskNrDiasAvisoPrevio.Leave
        Controlador.msknrDiasAvisoPrevio_Leave()
    End Sub

    Private Sub txtNrProcTrab_Leave() Handles txtNrProcTrab.Leave
        Controlador.txtNrProcTrab_Leave()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub


    Private Sub tabRescisao_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles tabRescisao.Changing
        Controlador.tabRescisao_Changing(NextTab, Cancel)
    End Sub

    Private Sub cmdAtoLegal_000_Click() Handles cmdAtoLegal_000.Click
        Controlador.cmdAtoLegal_000_Click()
    End Sub

    Private Sub cmdAtoLegal_001_Click() Handles cmdAtoLegal_001.Click
        Controlador.cmdAtoLegal_001_Click()
    End Sub

    Private Sub chkinFerias_000_Click() Handles chkinFerias_000.Click
        Controlador.chkinFerias_000_Click()
    End Sub

    Private Sub chkinFerias_001_Click() Handles chkinFerias_001.Click
        Controlador.chkinFerias_001_Click()
    End Sub

    Private Sub chkinFerias_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkinFerias_001.Leave
        Controlador.chkinFerias_001_Leave(sender, e)
    End Sub

    Private Sub chkinFerias_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkinFerias_000.Leave
        Controlador.chkinFerias_000_Leave(sender, e)
    End Sub

    Private Sub mskDiasSemRemun_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasSemRemun_000.Leave
        Controlador.mskDiasSemRemun_000_Leave(sender, e)
    End Sub

    Private Sub mskDiasSemRemun_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasSemRemun_001.Leave
        Controlador.mskDiasSemRemun_001_Leave(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAfa_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAfa_000.Leave
        Controlador.mskDiasAbonadosAfa_000_Leave(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAfa_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAfa_001.Leave
        Controlador.mskDiasAbonadosAfa_001_Leave(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAfa_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAfa_000.Enter
        Controlador.mskDiasAbonadosAfa_000_Enter(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAfa_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAfa_001.Enter
        Controlador.mskDiasAbonadosAfa_001_Enter(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAus_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAus_000.Leave
        Controlador.mskDiasAbonadosAus_000_Leave(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAus_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAus_001.Leave
        Controlador.mskDiasAbonadosAus_001_Leave(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAus_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAus_000.Enter
        Controlador.mskDiasAbonadosAus_000_Enter(sender, e)
    End Sub

    Private Sub mskDiasAbonadosAus_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasAbonadosAus_001.Enter
        Controlador.mskDiasAbonadosAus_001_Enter(sender, e)
    End Sub

    Private Sub chkinFerias_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkinFerias_000.Enter
        Controlador.chkinFerias_000_Enter(sender, e)
    End Sub

    Private Sub chkinFerias_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkinFerias_001.Enter
        Controlador.chkinFerias_001_Enter(sender, e)
    End Sub

    Private Sub mskDiasSemRemun_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasSemRemun_000.Enter
        Controlador.mskDiasSemRemun_000_Enter(sender, e)
    End Sub

    Private Sub mskDiasSemRemun_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDiasSemRemun_001.Enter
        Controlador.mskDiasSemRemun_001_Enter(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


End Class
