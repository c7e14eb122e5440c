Partial Class frmGeradorParametro
    Inherits frmBase

    Public WithEvents txtNrTamanhoRegistro As SUControls.SUMask
    Public WithEvents txtdsFormatacao As SUControls.SUMask
    Public WithEvents mskCdFormatacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents hsbHeader As System.Windows.Forms.HScrollBar
    Friend WithEvents vsbScrollHeader As System.Windows.Forms.VScrollBar
    Friend WithEvents vsbScrollDetalhe As System.Windows.Forms.VScrollBar
    Friend WithEvents hsbDetalhe As System.Windows.Forms.HScrollBar
    Friend WithEvents hsbTrailer As System.Windows.Forms.HScrollBar
    Friend WithEvents vsbScrollTrailer As System.Windows.Forms.VScrollBar
    Public WithEvents lblAjudaTeclasTeclado As SUControls.SULabel
    Friend WithEvents picImagemTeclado As System.Windows.Forms.PictureBox
End Class
