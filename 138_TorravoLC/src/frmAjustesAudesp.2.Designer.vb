Partial Class frmAjustesAudesp
    Inherits SUControls.SUForm

    Public WithEvents tabPrincipal As SUControls.SUTab
    Public WithEvents tabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents fraContrato As SUControls.SUFrame
    Public WithEvents fraContratadoContrato As SUControls.SUFrame
    Public WithEvents flbContratoCadastroRepresentante As SUControls.SUFocuslessButton
    Public WithEvents cboContratoRepresentanteAssinou As SUControls.SUComboBox
    Public WithEvents mskContratoCPFRepresentante As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents fraContratanteContrato As SUControls.SUFrame
    Public WithEvents mskContratodtOrdemServico As SUControls.SUMask
    Public WithEvents mskCodigoAjuste As SUControls.SUMask
    Public WithEvents mskCodigoTermoAditivo As SUControls.SUMask
    Public WithEvents fbnCodigoAjuste As SUControls.SUFocuslessButton
    Public WithEvents fbnCodigoTermoAditivo As SUControls.SUFocuslessButton
    Public WithEvents tabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgPublicacoes As SUControls.SUGrid
    Public WithEvents tabPrincipal_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgPedidosEmpenho As SUControls.SUGrid
    Public WithEvents tabPrincipal_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents lblObraART_CREA As SUControls.SULabel
    Public WithEvents lblObraPadronizacaoTipo As SUControls.SULabel
    Public WithEvents lblObraArtigo6_IX As SUControls.SULabel
    Public WithEvents lblObraCondicoesFisicas As SUControls.SULabel
    Public WithEvents lblObraRodoviariaSaneamento As SUControls.SULabel
    Public WithEvents lblObraConstaAlvara As SUControls.SULabel
    Public WithEvents lblObraArtigo11_14 As SUControls.SULabel
    Public WithEvents lblObraConstaRelatorio As SUControls.SULabel
    Public WithEvents FrameLicenca As SUControls.SUFrame
    Public WithEvents cboObraLicencaAmbiental As SUControls.SUComboBox
    Public WithEvents trgLicencaAmbiental As SUControls.SUGrid
    Public WithEvents lblObraLicencaAmbiental As SUControls.SULabel
    Public WithEvents cboObraART_CREA As SUControls.SUComboBox
    Public WithEvents cboObraPadronizacaoTipo As SUControls.SUComboBox
    Public WithEvents cboObraArtigo6_IX As SUControls.SUComboBox
    Public WithEvents cboObraRodoviariaSaneamento As SUControls.SUComboBox
    Public WithEvents cboObraConstaAlvara As SUControls.SUComboBox
    Public WithEvents cboObraArtigo11_14 As SUControls.SUComboBox
    Public WithEvents cboObraConstaRelatorio As SUControls.SUComboBox
    Public WithEvents cboObraCondicoesFisicas As SUControls.SUComboBox
    Public WithEvents trgAjustes As SUControls.SUGrid
End Class
