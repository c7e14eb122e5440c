Partial Class frmParametroContracheque
  Inherits Torravo.GP.frmBase

  Public WithEvents picEscalaHVerso As SUControls.SUPictureBox
  Public WithEvents picBordaContrachequeVerso As SUControls.SUPictureBox
  Public WithEvents picContrachequeVerso As SUControls.SUPictureBox
  Public WithEvents lbldsCampoVerso_000 As SUControls.SUSSPanel
  Public WithEvents lblnmCampoVerso As SUControls.SUSSPanel
  Public WithEvents lblRepeticoesVerso_000 As SUControls.SUSSPanel
  Public WithEvents Label3 As SUControls.SULabel
  Public WithEvents mskcdRelatorio As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents lblMensagemAniversario As SUControls.SULabel
  Public WithEvents lblMensagemGeral As SUControls.SULabel
  Friend WithEvents vsbScroll As System.Windows.Forms.VScrollBar
	Friend WithEvents hsbScroll As System.Windows.Forms.HScrollBar
	Friend WithEvents vsbScrollVerso As System.Windows.Forms.VScrollBar
	Friend WithEvents hsbScrollVerso As System.Windows.Forms.HScrollBar
  Public WithEvents lblAjudaTeclasTeclado As SUControls.SULabel
  Friend WithEvents picImagemTeclado As System.Windows.Forms.PictureBox
  Public WithEvents SuLabel1 As SUControls.SULabel
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
