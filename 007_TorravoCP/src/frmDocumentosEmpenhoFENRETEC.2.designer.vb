Partial Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents cmdP As SUControls.SUCommandButton
    Public WithEvents cmdD As SUControls.SUCommandButton
    Public WithEvents cmdO As SUControls.SUCommandButton
    Public WithEvents mskSubEmpenho As SUControls.SUMask
    Public WithEvents mskEmpenho As SUControls.SUMask
    Public WithEvents mskMes As SUControls.SUMask
    Public WithEvents cmdB As SUControls.SUCommandButton
    Public WithEvents cmdR As SUControls.SUCommandButton
    Public WithEvents cmdN As SUControls.SUCommandButton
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
    Public WithEvents cmdConsultaDataNota_003 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataNota_002 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataNota_001 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataNota_004 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataNota_000 As SUControls.SUFocusButton
    Public WithEvents txtDescricaoNota As SUControls.SUMask
    Public WithEvents mskCredorNota As SUControls.SUMask
    Public WithEvents mskDataNota As SUControls.SUMask
    Public WithEvents mskCdItemNota As SUControls.SUMask
    Public WithEvents mskDtLiquidacaoNota As SUControls.SUMask
    Public WithEvents mskDtExigibilidadeNota As SUControls.SUMask
    Public WithEvents mskDtJustificativaNota As SUControls.SUMask
End Class
