Partial Class clrGeraLiquidos
    Inherits SULibrary.SUControlador

    Public WithEvents chkGeraTrailer As SUControls.ISUCheckBox
    Public WithEvents pnlProcesso As SUControls.ISULabel
    Friend WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents ocxFormato As SUControls.ISUPictureBox
    Public WithEvents chkAtualizaBloq As SUControls.ISUCheckBox
    Public WithEvents cmdConsultaEspecBloq As SUControls.ISUCommandButton
    Public WithEvents cmdDataLiquidoAte As SUControls.ISUCommandButton
    Public WithEvents cmdDataLiquidoDE As SUControls.ISUCommandButton
    Friend WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
End Class
