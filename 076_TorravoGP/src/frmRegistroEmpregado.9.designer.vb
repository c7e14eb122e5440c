Partial Class frmRegistroEmpregado
    Inherits Torravo.GP.frmBase

    Public WithEvents mskCdVinculoEmpregaticio As SUControls.SUMask
    Public WithEvents mskDtOpcaoFgts As SUControls.SUMask
    Public WithEvents trgFundoPrevidencia As SUControls.SUGrid
    Public WithEvents mskEntEducativa As SUControls.SUMask
    Public WithEvents Label1_066 As SUControls.SULabel
    Public WithEvents lbltpRegimeContrato As SUControls.SULabel
    Public WithEvents Label1_054 As SUControls.SULabel
    Public WithEvents lbltpINSS As SUControls.SULabel
    Public WithEvents Label1_052 As SUControls.SULabel
    Public WithEvents Label6_001 As SUControls.SULabel
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Frame4 As SUControls.SUFrameNoBorder
    Public WithEvents mskdtNomeacao As SUControls.SUMask
    Public WithEvents cbocdNaturezaAtividade As SUControls.SUComboBox
    Public WithEvents chkSuspendeCargo As SUControls.SUCheckBox
    Public WithEvents chkSuspendeFaixa As SUControls.SUCheckBox
    Public WithEvents chkConcursado As SUControls.SUCheckBox
    Public WithEvents cboTpPagamento As SUControls.SUComboBox
    Public WithEvents cmdAtoLegal_005 As SUControls.SUFocuslessButton
    Public WithEvents mskdtPosseCargo As SUControls.SUMask
    Public WithEvents cmdAtoLegal_002 As SUControls.SUFocuslessButton
    Public WithEvents txtnrConcurso As SUControls.SUMask
    Public WithEvents mskDtConcurso As SUControls.SUMask
    Public WithEvents mskCdMotivoAlteracao As SUControls.SUMask
    Public WithEvents mskDataHistorico As SUControls.SUMask
    Public WithEvents mskDataFimFuncao As SUControls.SUMask
    Public WithEvents mskDataInicioFuncao As SUControls.SUMask
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents mskcdGrupoFaixaSalarial As SUControls.SUMask
    Public WithEvents txtcdFuncaoCargo As SUControls.SUMask
    Public WithEvents cmdConsultaSequenciaVaga As SUControls.SUFocuslessButton
    Public WithEvents msksqVaga As SUControls.SUMask
    Public WithEvents mskcdEstruturaSalarial As SUControls.SUMask
    Public WithEvents msknrNivelCargo As SUControls.SUMask
    Public WithEvents mskInicioHistoricoFaixa As SUControls.SUMask
End Class
