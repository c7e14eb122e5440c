Partial Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskSubEmpenho As SUControls.SUMask
    Public WithEvents mskEmpenho As SUControls.SUMask
    Public WithEvents mskMes As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ConfPrn As SUControls.SUCommonDialog
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picNotaFiscal As SUControls.SUPictureBox
    Public WithEvents mskTipoCredorNota As SUControls.SUMask
    Public WithEvents snpTipoCredorNota As VBLibrary.VB6UpDown
    Public WithEvents txtSubserieNota As SUControls.SUMask
    Public WithEvents txtSerieNota As SUControls.SUMask
    Public WithEvents txtvlComprometidoNota As SUControls.SUMask
    Public WithEvents txtValorNota As SUControls.SUMask
    Public WithEvents txtnrNota As SUControls.SUMask
    Public WithEvents mskCgcNota As SUControls.SUMask
    Public WithEvents txtRazaoNota As SUControls.SUMask
    Public WithEvents txtDescricaoNota As SUControls.SUMask
    Public WithEvents mskCredorNota As SUControls.SUMask
    Public WithEvents mskDataNota As SUControls.SUMask
    Public WithEvents mskCdItemNota As SUControls.SUMask
    Public WithEvents mskDtComprovacaoNota As SUControls.SUMask
    Public WithEvents lblTipoCredorNota As SUControls.SULabel
    Public WithEvents Label23 As SUControls.SULabel
    Public WithEvents lblUnidadeNota As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picRecibo As SUControls.SUPictureBox
    Public WithEvents cmbTipoRecibo As SUControls.SUComboBox
    Public WithEvents txtRecibo As SUControls.SUMask
    Public WithEvents txtValorRecibo As SUControls.SUMask
    Public WithEvents mskTipoFornecedor As SUControls.SUMask
    Public WithEvents spnTipoFornecedor As VBLibrary.VB6UpDown
    Public WithEvents txtRazaoRecibo As SUControls.SUMask
    Public WithEvents mskCgcRecibo As SUControls.SUMask
End Class
