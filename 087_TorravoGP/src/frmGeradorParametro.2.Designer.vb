Partial Public Class frmGeradorParametro
    Inherits Torravo.GP.frmBase

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents picBordaGeralHeader As SUControls.SUPictureBox
    Public WithEvents picBordaEscalaHeader As SUControls.SUPictureBox
    Public WithEvents picEscalaHeader As SUControls.SUPictureBox
    Public WithEvents picBordaHeader As SUControls.SUPictureBox
    Public WithEvents picHeader As SUControls.SUPictureBox
    Public WithEvents lblRepeticoesHeader_000 As SUControls.SUSSPanel
    Public WithEvents lblnmCampoHeader As SUControls.SUSSPanel
    Public WithEvents lbldsCampoHeader_000 As SUControls.SUSSPanel
    Public WithEvents picBordaEscalaHeaderV As SUControls.SUPictureBox
    Public WithEvents picEscalaHeaderV As SUControls.SUPictureBox
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents panPagina2 As SUControls.SUPictureBox
    Public WithEvents picBordaGeralDetalhe As SUControls.SUPictureBox
    Public WithEvents picBordaEscalaDetalhe As SUControls.SUPictureBox
    Public WithEvents picEscalaDetalhe As SUControls.SUPictureBox
    Public WithEvents picBordaDetalhe As SUControls.SUPictureBox
    Public WithEvents picDetalhe As SUControls.SUPictureBox
    Public WithEvents lblRepeticoesDetalhe_000 As SUControls.SUSSPanel
    Public WithEvents lblnmCampoDetalhe As SUControls.SUSSPanel
    Public WithEvents lbldsCampoDetalhe_000 As SUControls.SUSSPanel
    Public WithEvents picBordaEscalaDetalheV As SUControls.SUPictureBox
    Public WithEvents picEscalaDetalheV As SUControls.SUPictureBox
    Public WithEvents lbldsSubDivida As SUControls.SULabel
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents panPagina3 As SUControls.SUPictureBox
    Public WithEvents picBordaGeralTrailer As SUControls.SUPictureBox
    Public WithEvents picBordaTrailer As SUControls.SUPictureBox
    Public WithEvents picTrailer As SUControls.SUPictureBox
    Public WithEvents lblRepeticoesTrailer_000 As SUControls.SUSSPanel
    Public WithEvents lblnmCampoTrailer As SUControls.SUSSPanel
    Public WithEvents lbldsCampoTrailer_000 As SUControls.SUSSPanel
    Public WithEvents picBordaEscalaTrailer As SUControls.SUPictureBox
    Public WithEvents picEscalaTrailer As SUControls.SUPictureBox
    Public WithEvents picBordaEscalaTrailerV As SUControls.SUPictureBox
    Public WithEvents picEscalaTrailerV As SUControls.SUPictureBox
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents txtNrRegistrosTrailer As SUControls.SUMask
    Public WithEvents txtNrRegistrosDetalhe As SUControls.SUMask
    Public WithEvents txtNrRegistrosHeader As SUControls.SUMask
    Public WithEvents txtdsArquivo As SUControls.SUMask
End Class
