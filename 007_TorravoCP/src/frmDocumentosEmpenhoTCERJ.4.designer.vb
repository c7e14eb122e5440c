Partial Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    Public WithEvents mskMesFolha As SUControls.SUMask
    Public WithEvents txtDescricaoFolha As SUControls.SUMask
    Public WithEvents mskCdItemFolha As SUControls.SUMask
    Public WithEvents lblMesFolha As SUControls.SULabel
    Public WithEvents Label74 As SUControls.SULabel
    Public WithEvents lblUnidadeFolha As SUControls.SULabel
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents picDiaria As SUControls.SUPictureBox
    Public WithEvents txtHrChegadaDiaria As SUControls.SUMask
    Public WithEvents txtHrSaidaDiaria As SUControls.SUMask
    Public WithEvents txtMatriculaDiaria As SUControls.SUMask
    Public WithEvents txtValorDiaria As SUControls.SUMask
    Public WithEvents txtRazaoDiaria As SUControls.SUMask
    Public WithEvents txtDestinoDiaria As SUControls.SUMask
    Public WithEvents mskQuantidadeDiaria As SUControls.SUMask
    Public WithEvents txtDescricaoDiaria As SUControls.SUMask
    Public WithEvents mskCredorDiaria As SUControls.SUMask
    Public WithEvents mskCdItemDiaria As SUControls.SUMask
    Public WithEvents mskDtChegadaDiaria As SUControls.SUMask
    Public WithEvents mskDtSaidaDiaria As SUControls.SUMask
    Public WithEvents mskDtPagamentoDiaria As SUControls.SUMask
    Public WithEvents Label91 As SUControls.SULabel
    Public WithEvents lblUnidadeDiaria As SUControls.SULabel
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents picDocumentos As SUControls.SUPictureBox
    Public WithEvents snpTipoCredorDoc As VBLibrary.VB6UpDown
    Public WithEvents mskTipoCredorDoc As SUControls.SUMask
    Public WithEvents txtDocumento As SUControls.SUMask
    Public WithEvents txtValorDoc As SUControls.SUMask
    Public WithEvents mskCgcDoc As SUControls.SUMask
    Public WithEvents txtRazaoDoc As SUControls.SUMask
    Public WithEvents txtNomeDoc As SUControls.SUMask
    Public WithEvents txtDescricaoDoc As SUControls.SUMask
    Public WithEvents mskCredorDoc As SUControls.SUMask

End Class
