Imports SUControls

Partial Class clrGeraEspecifico
    Inherits SULibrary.SUControlador

    Public WithEvents txtNmChaveAtual As SUControls.ISUMask
    Public WithEvents txtNmChaveFutura As SUControls.ISUMask
    Public WithEvents OpAbCad As SUControls.ISUOptionButton
    Public WithEvents txtcdOperacaoCCFilial As SUControls.ISUMask
    Public WithEvents txtnrArquivo As SUControls.ISUMask
    Public WithEvents mskcdEmpresaBancoob As SUControls.ISUMask
    Public WithEvents mskdsIdentBancoob As SUControls.ISUMask
    Public WithEvents mskcdMovBancoob As SUControls.ISUMask
    Public WithEvents txtMotivoPagamento As SUControls.ISUMask
    Public WithEvents PicGeral As SUControls.ISUPictureBox
    Public WithEvents PicBanestado As SUControls.ISUPictureBox
    Public WithEvents picCEF As SUControls.ISUPictureBox
    Public WithEvents PicOBN As SUControls.ISUPictureBox
    Public WithEvents picSicredi As SUControls.ISUPictureBox
    Public WithEvents picBandepe As SUControls.ISUPictureBox
    Public WithEvents picBanestes As SUControls.ISUPictureBox
    Public WithEvents PicBANCOOB As SUControls.ISUPictureBox
    Public WithEvents picBanestesOBM As SUControls.ISUPictureBox
    Public WithEvents optBruto As SUControls.ISUOptionButton
    Public WithEvents optCancela As SUControls.ISUOptionButton
    Public WithEvents optTeste As SUControls.ISUOptionButton
    Public WithEvents lblnmArquivo_007 As SUControls.ISULabel
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
End Class
