Imports SUControls

Partial Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

	Public WithEvents txtDestinatarioRecibo As SUControls.SUMask
	Public WithEvents mskDtPagamentoRecibo As SUControls.SUMask
	Public WithEvents mskCdItemRecibo As SUControls.SUMask
	Public WithEvents mskDataRecibo As SUControls.SUMask
	Public WithEvents mskCredorRecibo As SUControls.SUMask
	Public WithEvents txtDescricaoRecibo As SUControls.SUMask
	Public WithEvents Label11 As SUControls.SULabel
	Public WithEvents lblTipoFornecedor As SUControls.SULabel
	Public WithEvents lblUnidadeRecibo As SUControls.SULabel
	Public WithEvents Label26 As SUControls.SULabel
	Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents picBilhete As SUControls.SUPictureBox
	Public WithEvents txtHrChegadaBilhete As SUControls.SUMask
	Public WithEvents txtHrSaidaBilhete As SUControls.SUMask
	Public WithEvents txtMatriculaBilhete As SUControls.SUMask
	Public WithEvents txtBilhete As SUControls.SUMask
	Public WithEvents txtValorBilhete As SUControls.SUMask
	Public WithEvents mskCgcBilhete As SUControls.SUMask
	Public WithEvents txtRazaoBilhete As SUControls.SUMask
	Public WithEvents txtViajanteBilhete As SUControls.SUMask
	Public WithEvents txtDestinoBilhete As SUControls.SUMask
	Public WithEvents mskDtPagamentoBilhete As SUControls.SUMask
	Public WithEvents mskDtChegadaBilhete As SUControls.SUMask
	Public WithEvents mskDtSaidaBilhete As SUControls.SUMask
	Public WithEvents mskCdItemBilhete As SUControls.SUMask
	Public WithEvents mskDtEmissaoBilhete As SUControls.SUMask
	Public WithEvents mskCredorBilhete As SUControls.SUMask
	Public WithEvents txtDescricaoBilhete As SUControls.SUMask
	Public WithEvents lblUnidadeBilhete As SUControls.SULabel
	Public WithEvents Label43 As SUControls.SULabel
	Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents picFolha As SUControls.SUPictureBox
	Public WithEvents mskdtPagamentoFolha As SUControls.SUMask
	Public WithEvents txtValorFolha As SUControls.SUMask
	Public WithEvents mskAnoFolha As SUControls.SUMask
End Class
