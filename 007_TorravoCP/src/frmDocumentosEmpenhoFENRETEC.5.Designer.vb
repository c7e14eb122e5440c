Partial Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    Public WithEvents txtHrSaidaDiaria As SUControls.SUMask
    Public WithEvents txtMatriculaDiaria As SUControls.SUMask
    Public WithEvents txtValorDiaria As SUControls.SUMask
    Public WithEvents txtRazaoDiaria As SUControls.SUMask
    Public WithEvents cmdConsultaDataDiaria_002 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataDiaria_001 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataDiaria_000 As SUControls.SUFocusButton
    Public WithEvents txtDestinoDiaria As SUControls.SUMask
    Public WithEvents mskQuantidadeDiaria As SUControls.SUMask
    Public WithEvents txtDescricaoDiaria As SUControls.SUMask
    Public WithEvents mskCredorDiaria As SUControls.SUMask
    Public WithEvents mskCdItemDiaria As SUControls.SUMask
    Public WithEvents mskDtChegadaDiaria As SUControls.SUMask
    Public WithEvents mskDtSaidaDiaria As SUControls.SUMask
    Public WithEvents mskDtComprovacaoDiaria As SUControls.SUMask
    Public WithEvents lblUnidadeDiaria As SUControls.SULabel
    Public WithEvents Label91 As SUControls.SULabel
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents picDocumentos As SUControls.SUPictureBox

    Public WithEvents snpTipoCredorDoc As VBLibrary.VB6UpDown
    Public WithEvents mskTipoCredorDoc As SUControls.SUMask
    Public WithEvents txtDocumento As SUControls.SUMask
    Public WithEvents txtvlComprometidoDoc As SUControls.SUMask
    Public WithEvents txtValorDoc As SUControls.SUMask
    Public WithEvents cmdConsultaDataDoc_004 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataDoc_003 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataDoc_002 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataDoc_001 As SUControls.SUFocusButton
    Public WithEvents cmdConsultaDataDoc_000 As SUControls.SUFocusButton
    Public WithEvents mskCgcDoc As SUControls.SUMask
    Public WithEvents txtRazaoDoc As SUControls.SUMask
    Public WithEvents txtNomeDoc As SUControls.SUMask
    Public WithEvents txtDescricaoDoc As SUControls.SUMask
    Public WithEvents mskCredorDoc As SUControls.SUMask
    Public WithEvents mskDataDoc As SUControls.SUMask
End Class
