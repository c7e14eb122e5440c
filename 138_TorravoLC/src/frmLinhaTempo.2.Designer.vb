Partial Class frmLinhaTempo
    Inherits SUControls.SUForm

    Public WithEvents ucPainelProcesso As Torravo.[AS].asPainelProcesso
    Public WithEvents FraConfiguracao As SUControls.SUFrame
    Public WithEvents fraOpcaoDataFiltro As VBLibrary.VB6SSFrame
    Public WithEvents optDataVigencia As VBLibrary.VB6SSOption
    Public WithEvents optDataAssinatura As VBLibrary.VB6SSOption
    Public WithEvents chkTermoAditivoAtaRegistroPreco As SUControls.SUCheckBox
    Public WithEvents chkPubAtaRegisPreco As SUControls.SUCheckBox
    Public WithEvents chkTermoAditivo As SUControls.SUCheckBox
    Public WithEvents chkContrato As SUControls.SUCheckBox
    Public WithEvents chkPedEmpComplementar As SUControls.SUCheckBox
    Public WithEvents chkCartaContrato As SUControls.SUCheckBox
    Public WithEvents chkPubContratos As SUControls.SUCheckBox
    Public WithEvents chkPubCartaContrato As SUControls.SUCheckBox
    Public WithEvents chkPedEmp As SUControls.SUCheckBox
    Public WithEvents chkPubTermoAditivo As SUControls.SUCheckBox
    Public WithEvents chkAta As SUControls.SUCheckBox
    Public WithEvents chkPubTermAditAtaRegisPreco As SUControls.SUCheckBox
    Public WithEvents chkAutorizacaoCompra As SUControls.SUCheckBox
    Public WithEvents chkOrdemExecServicos As SUControls.SUCheckBox
    Public WithEvents chkRescisaoContrato As SUControls.SUCheckBox
    Public WithEvents chkPubRescisaoContratual As SUControls.SUCheckBox
    Public WithEvents chkReajusteContratos As SUControls.SUCheckBox
    Public WithEvents chkSuspensaoContrato As SUControls.SUCheckBox
    Public WithEvents chkCancelamentoContrato As SUControls.SUCheckBox
    Public WithEvents FraFiltro As SUControls.SUFrame
    Public WithEvents cmdCancelar As SUControls.SUCommandButton
    Public WithEvents cmdAplicarFiltro As SUControls.SUCommandButton
    Public WithEvents mskcdFornecedor As SUControls.SUMask
    Public WithEvents mskdt As SUControls.SUMask
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents lblLegenda2 As SUControls.SULabel
    Public WithEvents lblLegenda As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tvwInstrumentoContratual As SUControls.SUTreeView
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu
    Public WithEvents mnuPrincipal As SUControls.SUMenu
    Public WithEvents mnuVisualizar As SUControls.SUMenu
    Public WithEvents mnuSeparador1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFiltrar As SUControls.SUMenu
    Public WithEvents mnuSeparador2 As System.Windows.Forms.ToolStripSeparator
End Class
