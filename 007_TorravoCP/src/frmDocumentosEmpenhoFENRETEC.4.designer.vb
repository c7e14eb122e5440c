Partial Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    Public WithEvents txtBilhete As SUControls.SUMask
    Public WithEvents txtvlComprometidoBilhete As SUControls.SUMask
    Public WithEvents txtValorBilhete As SUControls.SUMask
    Public WithEvents cmdConsultaDataBilhete_003 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataBilhete_002 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataBilhete_001 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataBilhete_000 As SUControls.SUFocusButton
    Public WithEvents mskCgcBilhete As SUControls.SUMask
    Public WithEvents txtRazaoBilhete As SUControls.SUMask
    Public WithEvents txtViajanteBilhete As SUControls.SUMask
    Public WithEvents txtDestinoBilhete As SUControls.SUMask
    Public WithEvents mskDtComprovacaoBilhete As SUControls.SUMask
    Public WithEvents mskDtChegadaBilhete As SUControls.SUMask
    Public WithEvents mskDtSaidaBilhete As SUControls.SUMask
    Public WithEvents mskCdItemBilhete As SUControls.SUMask
    Public WithEvents mskDtEmissaoBilhete As SUControls.SUMask
    Public WithEvents mskCredorBilhete As SUControls.SUMask
    Public WithEvents txtDescricaoBilhete As SUControls.SUMask
    Public WithEvents Label43 As SUControls.SULabel
    Public WithEvents lblUnidadeBilhete As SUControls.SULabel
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picFolha As SUControls.SUPictureBox
    Public WithEvents mskdtComprovacaoFolha As SUControls.SUMask
    Public WithEvents cmdConsultaDataFolha_002 As SUControls.SUFocusButton
    Public WithEvents txtvlComprometidoFolha As SUControls.SUMask
    Public WithEvents txtValorFolha As SUControls.SUMask
    Public WithEvents mskAnoFolha As SUControls.SUMask
    Public WithEvents mskMesFolha As SUControls.SUMask
    Public WithEvents txtDescricaoFolha As SUControls.SUMask
    Public WithEvents mskCdItemFolha As SUControls.SUMask
    Public WithEvents lblUnidadeFolha As SUControls.SULabel
    Public WithEvents Label74 As SUControls.SULabel
    Public WithEvents lblMesFolha As SUControls.SULabel
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents picDiaria As SUControls.SUPictureBox
    Public WithEvents txtHrChegadaDiaria As SUControls.SUMask
End Class
