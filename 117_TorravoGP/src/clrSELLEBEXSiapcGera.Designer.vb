Partial Class clrSELLEBEXSiapcGera
    Inherits SULibrary.SUControlador

    Public WithEvents chkCalculoOutros As SUControls.ISUCheckBox
    Public WithEvents txtnmRemessa As SUControls.ISUMask
    Public WithEvents pnlAviso As SUControls.ISUPictureBox
    Public WithEvents mskDtCompetenciaAte As SUControls.ISUMask

End Class
