Partial Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    Public WithEvents txtQtCombustivel As SUControls.SUMask
    Public WithEvents mskQtdPneus As SUControls.SUMask
    Public WithEvents mskResponsavelLiquidacao As SUControls.SUMask
    Public WithEvents txtVlRetencaoPrincipalNE As SUControls.SUMask
    Public WithEvents txtVlAdicionalRetencaoNR As SUControls.SUMask
    Public WithEvents txtVlPrestados15 As SUControls.SUMask
    Public WithEvents txtVlPrestados20 As SUControls.SUMask
    Public WithEvents txtvlAdicionalRetencao As SUControls.SUMask
    Public WithEvents txtvlRetencaoSub As SUControls.SUMask
    Public WithEvents txtVlPrestados25 As SUControls.SUMask
    Public WithEvents txtVlRetencao As SUControls.SUMask
    Public WithEvents txtVlBase As SUControls.SUMask
    Friend WithEvents imgDesdobramento As SUControls.SUImage
    Public WithEvents txtnrModeloNF As SUControls.SUMask
    Public WithEvents txtnrAutorizacaoNF As SUControls.SUMask
    Public WithEvents mskcdCST As SUControls.SUMask
    Public WithEvents msknrSeloSEFA As SUControls.SUMask
    Public WithEvents txtSerieSefa As SUControls.SUMask
    Public WithEvents txtVlICMSDestacado As SUControls.SUMask
    Public WithEvents txtVlICMSRetido As SUControls.SUMask
    Public WithEvents cboEstorno As SUControls.SUComboBox
    Public WithEvents cmdConsultaDocumento As SUControls.SUFocusButton
    Public WithEvents txtnrSerie As SUControls.SUMask
    Public WithEvents mskdtEmissao As SUControls.SUMask
    Public WithEvents mskCdTipoServico As SUControls.SUMask
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents tpRepasseAssociacaoEsportiva As System.Windows.Forms.TabPage
    Public WithEvents mskCdProcessoReinf As SUControls.SUMask
    Public WithEvents cboTipoRepasse As SUControls.SUComboBox
    Public WithEvents SuLabel1 As SUControls.SULabel
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Public WithEvents txtDescricaoRecursoRepassado As SUControls.SUMask
    Friend WithEvents tpAquisicaoProducaoRural As System.Windows.Forms.TabPage
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Public WithEvents txtvlGilrat As SUControls.SUMask
    Public WithEvents txtVlContribPrevid As SUControls.SUMask
    Public WithEvents txtVlSenar As SUControls.SUMask
    Public WithEvents fraValoresNaoRetidos As SUControls.SUFrame

End Class
