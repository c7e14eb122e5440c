Partial Class frmParametroEtiqueta
    Inherits Global.Torravo.GP.frmBase

    Public WithEvents txtnmRelatorio As SUControls.SUMask
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents fraTamanhoEtiqueta As SUControls.SUFrame
    Public WithEvents mskNumeroVias As SUControls.SUMask
    Public WithEvents msknrLinhaEtiqueta As SUControls.SUMask
    Public WithEvents msknrColunaEtiqueta As SUControls.SUMask
    Public WithEvents msknrOcorrenciaEtiqueta As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblLinhas As SUControls.SULabel
    Public WithEvents lblColunas As SUControls.SULabel
    Public WithEvents lblOcorrencias As SUControls.SULabel
    Public WithEvents fraEspacoEntreEtiqueta As SUControls.SUFrame
    Public WithEvents cboTipoImpressao As SUControls.SUComboBox
    Public WithEvents msknrLinhaEntreEtiqueta As SUControls.SUMask
    Public WithEvents msknrColunaEntreEtiqueta As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents panPagina2 As SUControls.SUPictureBox
    Public WithEvents picBordaGeral As SUControls.SUPictureBox
    Public WithEvents picBordaEtiqueta As SUControls.SUPictureBox
    Public WithEvents picEtiqueta As SUControls.SUPictureBox
    Public WithEvents lblnmCampo As SUControls.SUSSPanel
    Public WithEvents lbldsCampo_000 As SUControls.SUSSPanel
    Public WithEvents picBordaEscalaH As SUControls.SUPictureBox
    Public WithEvents picEscalaH As SUControls.SUPictureBox
    Public WithEvents picBordaEscalaV As SUControls.SUPictureBox
    Public WithEvents picEscalaV As SUControls.SUPictureBox
    Public WithEvents lblDetalhe As SUControls.SULabel
    Public WithEvents lbldsSubDivida As SUControls.SULabel
    Public WithEvents mskcdRelatorio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents hsbScroll As System.Windows.Forms.HScrollBar
    Friend WithEvents vsbScroll As System.Windows.Forms.VScrollBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents picImagemTeclado As System.Windows.Forms.PictureBox
    Public WithEvents lblAjudaTeclasTeclado As SUControls.SULabel

End Class
