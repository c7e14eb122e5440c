Partial Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    Public WithEvents mskDtComprovacaoNota As SUControls.SUMask
    Public WithEvents lblUnidadeNota As SUControls.SULabel
    Public WithEvents Label23 As SUControls.SULabel
    Public WithEvents lblTipoCredorNota As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picRecibo As SUControls.SUPictureBox
    Public WithEvents cmbTipoRecibo As SUControls.SUComboBox
    Public WithEvents txtRecibo As SUControls.SUMask
    Public WithEvents txtvlComprometidoRecibo As SUControls.SUMask
    Public WithEvents txtValorRecibo As SUControls.SUMask
    Public WithEvents mskTipoFornecedor As SUControls.SUMask
    Public WithEvents spnTipoFornecedor As VBLibrary.VB6UpDown
    Public WithEvents cmdConsultaDataRecibo_002 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataRecibo_003 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataRecibo_004 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataRecibo_001 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataRecibo_000 As SUControls.SUFocusButton
    Public WithEvents txtRazaoRecibo As SUControls.SUMask
    Public WithEvents mskCgcRecibo As SUControls.SUMask
    Public WithEvents txtDestinatarioRecibo As SUControls.SUMask
    Public WithEvents mskDtComprovacaoRecibo As SUControls.SUMask
    Public WithEvents mskDtJustificativaRecibo As SUControls.SUMask
    Public WithEvents mskDtExigibilidadeRecibo As SUControls.SUMask
    Public WithEvents mskDtLiquidacaoRecibo As SUControls.SUMask
    Public WithEvents mskCdItemRecibo As SUControls.SUMask
    Public WithEvents mskDataRecibo As SUControls.SUMask
    Public WithEvents mskCredorRecibo As SUControls.SUMask
    Public WithEvents txtDescricaoRecibo As SUControls.SUMask
    Public WithEvents Label26 As SUControls.SULabel
    Public WithEvents lblUnidadeRecibo As SUControls.SULabel
    Public WithEvents lblTipoFornecedor As SUControls.SULabel
    Public WithEvents Label34 As SUControls.SULabel
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picBilhete As SUControls.SUPictureBox
    Public WithEvents txtHrChegadaBilhete As SUControls.SUMask
    Public WithEvents txtHrSaidaBilhete As SUControls.SUMask
    Public WithEvents txtMatriculaBilhete As SUControls.SUMask
End Class
